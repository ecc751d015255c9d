/*
 * Builds the edit-screen parameter rows for one Revit column, writes a recorded member change back
 * onto column and stud family instances, and places girders and small beams from job data while
 * advancing a progress bar. BuildParameterList reads the instance into ParamEntry rows grouped by
 * parameter type. ApplyColumnChange goes the other way: it takes the new value from each
 * ParamValue's Value and the old one from Args[0], and either edits the instance in place, moves
 * it, or deletes and recreates it with a new analytical member. A local rebuilt flag then forces
 * the later parameter steps to run again on the recreated instance. All three methods share
 * RevitModelHelper's document and level list, MappingTable, MemberRegistry and AppState.Settings,
 * so level indices and mapping keys must agree across them.
 */
using App.Project;
using static GarroLor.FileFormat;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Linq;

// 内部反映

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// Column level and offset parameter ids, cast from raw integers. BuildParameterList reads
        /// them and ApplyColumnChange writes them, so both methods always address the same four
        /// parameters.
        /// </summary>
        private const Autodesk.Revit.DB.BuiltInParameter ColumnBaseLevelParam = (Autodesk.Revit.DB.BuiltInParameter)(-1001350);
        private const Autodesk.Revit.DB.BuiltInParameter ColumnTopLevelParam = (Autodesk.Revit.DB.BuiltInParameter)(-1001351);
        private const Autodesk.Revit.DB.BuiltInParameter ColumnBaseOffsetParam = (Autodesk.Revit.DB.BuiltInParameter)(-1001357);
        private const Autodesk.Revit.DB.BuiltInParameter ColumnTopOffsetParam = (Autodesk.Revit.DB.BuiltInParameter)(-1001358);
        /// <summary>
        /// Read as text for the concrete strength rows, and its HasValue decides whether the S/SRC
        /// strength row is added.
        /// </summary>
        private const Autodesk.Revit.DB.BuiltInParameter StructuralMaterialParam = (Autodesk.Revit.DB.BuiltInParameter)(-1005500);
        /// <summary>
        /// Set to 1 on each analytical member that ApplyColumnChange creates, but only when the
        /// member exposes the parameter.
        /// </summary>
        private const Autodesk.Revit.DB.BuiltInParameter AnalyticalFlagParam = (Autodesk.Revit.DB.BuiltInParameter)(-1013453);

        /// <summary>
        /// 画面：部材編集時、パラメータを取得
        /// </summary>
        internal static List<ParamEntry> BuildParameterList(
            Autodesk.Revit.DB.FamilyInstance column, DalraVik.EnumFamily family, List<Autodesk.Revit.DB.XYZ> endpoints, DalraVik.EnumKind kind)
        {
            // Rows are appended in a fixed order, and each row takes whatever paramType holds at
            // that moment, so the order of the assignments below defines the grouping.
            var entries = new List<ParamEntry>();

            // RC maps to RC柱 and S maps to S柱; every other kind, SRC included, falls through to
            // SRC柱.
            DalraVik.EnumMappingBuzai mappingBuzai =
                kind == DalraVik.EnumKind.RC ? DalraVik.EnumMappingBuzai.RC柱 : kind == DalraVik.EnumKind.S ? DalraVik.EnumMappingBuzai.S柱 : DalraVik.EnumMappingBuzai.SRC柱;

            // The (family, member) pair must exist in MappingsByFamily. The mapping found here
            // feeds every AddGroup* helper below.
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, mappingBuzai)];

            // The first group takes the family name and type name straight from the instance's
            // symbol. The named group values also come from the symbol, not from the instance.
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.部材の符号;

            // 符号
            entries.Add(new ParamEntry(StringTable.ҝ(), column.Symbol.FamilyName, paramType, kind, false, false, true));

            // タイプ名
            entries.Add(new ParamEntry(StringTable.Fragment4054Len8(), column.Symbol.Name, paramType, kind, false, false, true));

            // 名称
            AddGroupValues(entries, mapping, column.Symbol, StringTable.Έ(), paramType, kind, false, false);

            // Two coordinate rows follow. The display row holds the endpoints flattened to XY as
            // an array, and the editable row keeps full 3D points in a List, the same type
            // ApplyColumnChange casts the coordinate value to. endpoints must hold at least two
            // points.
            paramType = DiffCommon.EnumParamType.部材のXY座標;

            // 座標
            entries.Add(new ParamEntry(StringTable.Ζ(), new DiffCommon.Vector3D[] { GeometryFuncs.GeometryUtils.ToVector3D(endpoints[0].ToXY()), GeometryFuncs.GeometryUtils.ToVector3D(endpoints[1].ToXY()) }, paramType, kind, false, false, true));

            // 座標(編集可能)
            entries.Add(new ParamEntry(StringTable.ү(), new List<DiffCommon.Vector3D> { GeometryFuncs.GeometryUtils.ToVector3D(endpoints[0]), GeometryFuncs.GeometryUtils.ToVector3D(endpoints[1]) }, paramType, kind, true, false, false));

            // 座標見上
            entries.Add(new ParamEntry(StringTable.Η(), RevitModelHelper.GetMemberEndpoints(column), paramType, kind, true, false, false));

            // 柱に対する反対側の階(伏図階)
            AddGroupValues(entries, mapping, column, StringTable.Fragment12862Len14(), paramType, kind, false, true);

            // The two level indices come from the instances' level ids. Each is stored twice: once
            // as MemberRegistry.Summaries[index].Key for display, and once as the raw index in an
            // editable row.
            paramType = DiffCommon.EnumParamType.部材のレベル;

            // 材料レベル
            int baseLevelIndex = FindLevelIndexById(column.get_Parameter(ColumnBaseLevelParam).AsElementId());

            // ApplyColumnChange later casts the raw index back to int and uses it to index
            // RevitModelHelper.Levels, so the same index has to be valid in both Summaries and
            // Levels.
            int topLevelIndex = FindLevelIndexById(column.get_Parameter(ColumnTopLevelParam).AsElementId());

            // Display rows for base and top level. They are followed by the raw editable indices
            // and then the two offsets, which are read as numbers.
            entries.Add(new ParamEntry(StringTable.е(), MemberRegistry.Summaries[baseLevelIndex].Key, paramType, kind, false, false, true));
            entries.Add(new ParamEntry(StringTable.LookupText280(), MemberRegistry.Summaries[topLevelIndex].Key, paramType, kind, false, false, true));
            entries.Add(new ParamEntry(StringTable.Fragment11468Len20(), baseLevelIndex, paramType, kind, true, false, false));
            entries.Add(new ParamEntry(StringTable.Fragment11318Len20(), topLevelIndex, paramType, kind, true, false, false));
            // The offsets are read with GetParameterNumber and a false flag, and written back
            // later as doubles.
            entries.Add(new ParamEntry(StringTable.Fragment11688Len20(), RevitModelHelper.GetParameterNumber(column, ColumnBaseOffsetParam, false), paramType, kind, false, false, true));
            entries.Add(new ParamEntry(StringTable.Fragment11584Len20(), RevitModelHelper.GetParameterNumber(column, ColumnTopOffsetParam, false), paramType, kind, false, false, true));

            // The rotation angle is the value that ApplyColumnChange later corrects by the hand
            // orientation before rotating the column.
            paramType = DiffCommon.EnumParamType.部材の回転;

            // 角度
            entries.Add(new ParamEntry(StringTable.Ҝ(), RevitModelHelper.GetRotationAngle(column), paramType, kind, false, false, true));

            // SRC passes both this block and the S block below. For example, kind RC gets concrete
            // strength and the five cover groups but no joint rows, while kind S gets only the
            // joint rows.
            if (kind == DalraVik.EnumKind.RC || kind == DalraVik.EnumKind.SRC)
            {
                // The RC strength row is always added here, even when the parameter has no value.
                paramType = DiffCommon.EnumParamType.部材のコンクリート強度;

                // Fc
                entries.Add(new ParamEntry(StringTable.ҳ(), RevitModelHelper.GetParameterText(column, StructuralMaterialParam), paramType, kind, false, false, true));

                // Five cover groups are added, using the same keys ApplyColumnChange writes back
                // when steel data changes.
                paramType = DiffCommon.EnumParamType.部材のかぶり;

                // 柱かぶり
                AddGroupWithMode(entries, mapping, column, StringTable.Ξ(), paramType, kind, false, true);
                AddGroupWithMode(entries, mapping, column, StringTable.Ο(), paramType, kind, false, true);
                AddGroupWithMode(entries, mapping, column, StringTable.Π(), paramType, kind, false, true);
                AddGroupWithMode(entries, mapping, column, StringTable.Μ(), paramType, kind, false, true);
                AddGroupWithMode(entries, mapping, column, StringTable.Fragment12562Len12(), paramType, kind, false, true);
            }

            // The joint block: a mark group, then joint-position group ids, with the final
            // argument set to true.
            if (kind == DalraVik.EnumKind.S || kind == DalraVik.EnumKind.SRC)
            {
                paramType = DiffCommon.EnumParamType.部材の継手;

                // 符号
                AddGroupWithMode(entries, mapping, column, StringTable.Fragment9468Len8(), paramType, kind, false, true);

                // 継手位置
                AddGroupIdValues(entries, mapping, column, StringTable.Fragment7432Len10(), paramType, kind, true);

                // Later rows in this block go under 部材その他.
                paramType = DiffCommon.EnumParamType.部材その他;

                // コンクリート強度
                if (column.get_Parameter(StructuralMaterialParam).HasValue)
                {
                    entries.Add(new ParamEntry(StringTable.Λ(), RevitModelHelper.GetParameterText(column, StructuralMaterialParam), paramType, kind, false, true, false));
                }

                // 円形の場合
                if (DalraVik.ExtEnum.GetShape(family) == DalraVik.EnumShapeClmS.T)
                {
                    // 補剛輪_仕口下上
                    AddGroupWithMode(entries, mapping, column, StringTable.Fragment12334Len10(), paramType, kind, false, false);

                    // 補剛輪_仕口下下
                    AddGroupWithMode(entries, mapping, column, StringTable.Fragment12400Len10(), paramType, kind, false, false);

                    // 補剛輪_仕口上上
                    AddGroupWithMode(entries, mapping, column, StringTable.Fragment12488Len10(), paramType, kind, false, false);

                    // 補剛輪_仕口上下
                    AddGroupWithMode(entries, mapping, column, StringTable.Fragment12540Len10(), paramType, kind, false, false);
                }
            }

            // paramType is set again because the S/SRC block may have left it unchanged or the RC
            // block may have set it elsewhere. The note row is added for every kind.
            paramType = DiffCommon.EnumParamType.部材その他;

            // 注記
            entries.Add(new ParamEntry(StringTable.Θ(), RevitModelHelper.GetParameterTextByName(column, StringTable.Θ()), paramType, kind, true, false, false));

            // The caller receives rows in insertion order, with no deduplication.
            return entries;
        }

        /// <summary>
        /// Converts the elements to family instances, keeps the valid ones, and returns the first
        /// usable one when isInstance is true or the first unusable one when isInstance is false;
        /// it returns null when none matches.
        /// </summary>
        internal static Autodesk.Revit.DB.FamilyInstance FindFamilyInstance(List<Autodesk.Revit.DB.Element> elements, bool isInstance)
        {
            // Elements are converted, filtered to valid instances, then searched. List.Find
            // returns the first match, or null when none matches.
            var instances = elements.Select(DelegateCache.Instance.ToFamilyInstance).Where(DelegateCache.Instance.IsValidFamilyInstance).ToList();

            if (isInstance == false)
            {
                return instances.Find(DelegateCache.Instance.IsUnusableFamilyInstance);
            }
            else
            {
                return instances.Find(DelegateCache.Instance.IsUsableFamilyInstance);
            }
        }

        /// <summary>
        /// Runs two passes over one change. Pass 0 handles the column (RC mapping, 柱の取込み
        /// parameters) and pass 1 handles the stud (S mapping, 間柱の取込み). Each pass ends in one of
        /// three ways: it writes the member when no instance exists, deletes the instance when no
        /// detail value exists, or applies geometry, level, type and mapped parameter updates and
        /// then clears the two flag parameters.
        /// </summary>
        internal static void ApplyColumnChange(MemberRegistry.MemberChange change)
        {
            // The passes are independent, and a continue in one pass does not skip the other.
            for (int c = 0; c <= 1; c++)
            {
                // 柱、間柱
                bool isColumn = c == 0;
                // MatchesParamKind and, later, MatchesTypeName are called on this binding.
                // Instance and paramKind must therefore be set before the Where and the
                // Records.Find calls that use it.
                InstanceBinding2 binding = new InstanceBinding2();
                binding.Instance = FindFamilyInstance(change.Elements, isColumn);
                binding.paramKind = isColumn == true ? DiffCommon.EnumParamKind.柱の取込み : DiffCommon.EnumParamKind.間柱の取込み;
                Autodesk.Revit.DB.FamilyInstance instance = binding.Instance;

                // Every later Find searches only this pass's subset of change.Params, never the
                // whole list.
                List<MemberRegistry.ParamValue> values = change.Params.Where(binding.MatchesParamKind).ToList();
                // hasDetail is true when any parameter of this kind reports a detail.
                bool hasDetail = values.Any(DelegateCache.Instance.HasDetail);

                // With no instance, the member is written through ModelSync: RC for the column
                // pass and S for the stud pass.
                if (instance == null)
                {
                    ModelSync.WriteMember(change, isColumn == true ? DalraVik.EnumKind.RC : DalraVik.EnumKind.S);
                    continue;
                }
                else if (hasDetail == false)
                {
                    // 変更されていない場合
                    RevitModelHelper.DeleteWithAnalytical(instance);
                    // Skipping here keeps every later step away from the deleted instance.
                    continue;
                }

                bool rebuilt = false;

                // Regenerate first so the instance's geometry and parameters reflect earlier edits
                // before they are read or moved.
                RevitModelHelper.Document.Regenerate();

                // Size and parameter changes share this preparation. Each ParamValue carries its
                // new value in Value and its old value in Args[0].
                if (change.IsSizeChanged == true || change.IsParamChanged == true)
                {
                    // These four Finds are dereferenced without a null check, so the coordinate,
                    // base level, top level and analytical entries must be present whenever this
                    // branch runs.
                    MemberRegistry.ParamValue xyValue = values.Find(DelegateCache.Instance.IsYKind);

                    MemberRegistry.ParamValue baseLevelValue = values.Find(DelegateCache.Instance.IsCtnKind);

                    MemberRegistry.ParamValue topLevelValue = values.Find(DelegateCache.Instance.IsCtmKind);

                    MemberRegistry.ParamValue etaValue = values.Find(DelegateCache.Instance.IsEtaKind);

                    // The analytical endpoints are lists of XYZ, new and old. A recreated
                    // analytical member uses only newAnalytical[0] and newAnalytical[1].
                    List<Autodesk.Revit.DB.XYZ> newAnalytical = (List<Autodesk.Revit.DB.XYZ>)etaValue.Value;

                    List<Autodesk.Revit.DB.XYZ> oldAnalytical = (List<Autodesk.Revit.DB.XYZ>)etaValue.Args[0];

                    // The new and old coordinate lists are converted with two different delegates.
                    // Both lists must hold two points.
                    List<Autodesk.Revit.DB.XYZ> newPoints = ((List<DiffCommon.Vector3D>)xyValue.Value).Select(DelegateCache.Instance.ConvertDiffPointToXyz).ToList();

                    List<Autodesk.Revit.DB.XYZ> oldPoints = ((List<DiffCommon.Vector3D>)xyValue.Args[0]).Select(DelegateCache.Instance.ConvertDiffPointToXyzAlternate).ToList();

                    // Level indices from the edit screen, used directly as positions in
                    // RevitModelHelper.Levels.
                    int baseLevelIndex = (int)baseLevelValue.Value;

                    int topLevelIndex = (int)topLevelValue.Value;

                    Autodesk.Revit.DB.Level baseLevel = RevitModelHelper.Levels[baseLevelIndex];

                    Autodesk.Revit.DB.Level topLevel = RevitModelHelper.Levels[topLevelIndex];

                    // The old levels are used only when the column is recreated and the parameters
                    // themselves did not change.
                    Autodesk.Revit.DB.Level oldBaseLevel = RevitModelHelper.Levels[(int)baseLevelValue.Args[0]];

                    Autodesk.Revit.DB.Level oldTopLevel = RevitModelHelper.Levels[(int)topLevelValue.Args[0]];

                    // Base and top offsets: Value and Args[0] are both cast to double when they
                    // are written.
                    MemberRegistry.ParamValue baseOffsetValue = values.Find(DelegateCache.Instance.IsKindCtl);

                    MemberRegistry.ParamValue topOffsetValue = values.Find(DelegateCache.Instance.IsKindCtk);

                    // After a coordinate change the instance is moved in place first, and
                    // recreated only when the move fails.
                    if (change.IsSizeChanged == true)
                    {
                        // 座標が変更されている場合

                        bool moved = MoveFamilyInstance(ref instance, newPoints, oldPoints, newAnalytical, oldAnalytical);

                        // Regenerate after the move so later reads see the moved instance.
                        RevitModelHelper.Document.Regenerate();

                        // The move failed, so the column is rebuilt: keep its symbol, delete it
                        // together with its analytical member, and place a fresh instance.
                        if (moved == false)
                        {
                            // The symbol is captured before the delete because the instance cannot
                            // be used afterwards.
                            Autodesk.Revit.DB.FamilySymbol symbol = instance.Symbol;

                            RevitModelHelper.DeleteWithAnalytical(instance);

                            // The test uses the horizontal length of newPoints[1] minus
                            // newPoints[0]. For example, (0,0,0) to (0.05,0,3000) gives 0.05, so
                            // the column is not slanted and is placed as a point at newPoints[1].
                            // (0,0,0) to (500,0,3000) gives 500, so it is placed along a line.
                            bool isSlanted = (newPoints[1] - newPoints[0]).ToXY().GetLength() > 0.1;

                            // IncludeFlags chooses which base level hosts the new instance: the
                            // new index when set, otherwise the old index from Args[0].
                            int levelIndex = AppState.Settings.Changes.IncludeFlags ? (int)baseLevelValue.Value : (int)baseLevelValue.Args[0];

                            Autodesk.Revit.DB.Level level = RevitModelHelper.Levels[levelIndex];

                            // Revit requires a family symbol to be active before NewFamilyInstance
                            // can use it.
                            if (symbol.IsActive == false)
                            {
                                symbol.Activate();
                            }

                            instance = isSlanted == true ?
                                RevitModelHelper.Document.Create.NewFamilyInstance(Autodesk.Revit.DB.Line.CreateBound(newPoints[0].Toft(), newPoints[1].Toft()), symbol, level, Autodesk.Revit.DB.Structure.StructuralType.Column)
                                : RevitModelHelper.Document.Create.NewFamilyInstance(newPoints[1].Toft(), symbol, level, Autodesk.Revit.DB.Structure.StructuralType.Column);

                            // The physical and analytical elements were deleted together, so a new
                            // analytical line is built from the new analytical endpoints and then
                            // associated with the new instance.
                            Autodesk.Revit.DB.Structure.AnalyticalMember analyticalMember = Autodesk.Revit.DB.Structure.AnalyticalMember.Create(RevitModelHelper.Document, Autodesk.Revit.DB.Line.CreateBound(newAnalytical[0].Toft(), newAnalytical[1].Toft()));

                            Autodesk.Revit.DB.Parameter flagParam = analyticalMember.get_Parameter(AnalyticalFlagParam);

                            if (flagParam != null)
                            {
                                flagParam.Set(1);
                            }

                            // Without this association the new analytical member would not be
                            // linked to the new column.
                            Autodesk.Revit.DB.Structure.AnalyticalToPhysicalAssociationManager.GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document).AddAssociation(analyticalMember.Id, instance.Id);

                            // The new instance gets levels and offsets again. A parameter change
                            // applies the edited values; otherwise the old values from Args[0] are
                            // restored so the recreated column keeps its previous extent.
                            if (change.IsParamChanged == true)
                            {
                                // 上端レベル
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnTopLevelParam), RevitModelHelper.Levels[topLevelIndex].Id, true, false, false);

                                // 下端レベル
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnBaseLevelParam), RevitModelHelper.Levels[baseLevelIndex].Id, true, false, false);

                                // 下端のオフセット量
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnBaseOffsetParam), (double)baseOffsetValue.Value, true, false, false);

                                // 上端のオフセット量
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnTopOffsetParam), (double)topOffsetValue.Value, true, false, false);
                            }
                            else
                            {
                                // 上端レベル
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnTopLevelParam), oldTopLevel.Id, true, false, false);

                                // 下端レベル
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnBaseLevelParam), oldBaseLevel.Id, true, false, false);

                                // 下端のオフセット量
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnBaseOffsetParam), (double)baseOffsetValue.Args[0], true, false, false);

                                // 上端のオフセット量
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnTopOffsetParam), (double)topOffsetValue.Args[0], true, false, false);
                            }

                            // The note value is copied by parameter name onto the new instance.
                            // The Find result is dereferenced, so a note entry must exist.
                            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.Θ()), values.Find(DelegateCache.Instance.IsKindTheta).ValueOutput, true, false, false);

                            // From here on rebuilt forces the plan level, rotation, rebar, joint, cover
                            // and section mark steps to be rewritten on the new instance.
                            rebuilt = true;
                        }
                        else
                        {
                            // The move succeeded, so levels and offsets are written only when the
                            // parameters themselves changed.
                            if (change.IsParamChanged == true)
                            {
                                // 上端レベル
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnTopLevelParam), topLevel.Id, true, false, false);

                                // 下端レベル
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnBaseLevelParam), baseLevel.Id, true, false, false);

                                // 下端のオフセット量
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnBaseOffsetParam), (double)baseOffsetValue.Value, true, false, false);

                                // 上端のオフセット量
                                RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnTopOffsetParam), (double)topOffsetValue.Value, true, false, false);
                            }
                        }
                    }
                    else
                    {
                        // Coordinates did not change; only a parameter change rewrites the levels
                        // and offsets.
                        if (change.IsParamChanged == true)
                        {
                            // 上端レベル
                            RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnTopLevelParam), topLevel.Id, true, false, false);

                            // 下端レベル
                            RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnBaseLevelParam), baseLevel.Id, true, false, false);

                            // 下端のオフセット量
                            RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnBaseOffsetParam), (double)baseOffsetValue.Value, true, false, false);

                            // 上端のオフセット量
                            RevitModelHelper.SetParameterValue(instance.get_Parameter(ColumnTopOffsetParam), (double)topOffsetValue.Value, true, false, false);
                        }
                    }
                }

                // パラメータを変更する
                if (change.IsNameChanged == true)
                {
                    // Family and type names come from this pass's values. The symbol is found by
                    // family name, then by type name, and the instance switches to it.
                    string familyName = (string)values.Find(DelegateCache.Instance.IsKindKa).Value;

                    string typeName = (string)values.Find(DelegateCache.Instance.IsKindCsg).Value;

                    // 族・タイプのパラメータの変更
                    Autodesk.Revit.DB.FamilySymbol newSymbol = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(familyName), typeName);

                    // タイプを指定して、族を編集する
                    instance.ChangeTypeId(newSymbol.Id);
                }

                // The family is resolved from the instance's current symbol, after any type change
                // above, so the mapping matches the new type.
                DalraVik.EnumFamily family = FindFamilyByMapping(instance.Symbol.FamilyName, isColumn == true ? DalraVik.EnumMappingBuzai.RC柱 : DalraVik.EnumMappingBuzai.S柱);

                // Key pass 0 by RC柱 and pass 1 by S柱; every SetMappedParameters call below uses
                // this mapping.
                MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, isColumn == true ? DalraVik.EnumMappingBuzai.RC柱 : DalraVik.EnumMappingBuzai.S柱)];

                // 判定、または移動
                if (rebuilt == true || change.IsSizeChanged == true || AppState.Settings.Changes.IncludeNames == true)
                {
                    // 座標が変更されているか、他の画面で座標が変更になった場合

                    // 伏図階
                    SetMappedParameters(instance, mapping, StringTable.Fragment12862Len14(), values.Find(DelegateCache.Instance.IsKindCta)?.ValueOutput, true, false, false);
                }

                // 回転
                if (change.IsAdded == true || rebuilt == true)
                {
                    // Rotation runs for added members and for recreated ones.
                    double angle;

                    // 移動量Z
                    MemberRegistry.ParamValue angleValue = values.Find(DelegateCache.Instance.IsKindKaCap);

                    // For a recreated instance the stored angle is used as is: the new value if
                    // the member was added, otherwise the old one from Args[0]. For an added
                    // member that was not recreated, the new angle is used, minus the hand
                    // orientation angle for a vertical column.
                    if (rebuilt == true)
                    {
                        angle = change.IsAdded == true ? (double)angleValue.Value : (double)angleValue.Args[0];
                    }
                    else
                    {
                        // 角度をそのまま回転に
                        angle = (double)angleValue.Value;

                        // 角度補正
                        if (instance.IsSlantedColumn == false)
                        {
                            // XY平面上で、X軸と柱のHandOrientationとのなす角を求める
                            double handAngle = Autodesk.Revit.DB.XYZ.BasisX.AngleOnPlaneTo(
                                instance.HandOrientation, Autodesk.Revit.DB.XYZ.BasisZ).ToAng();

                            // For example, a stored 30 with a hand angle of 10 rotates by 20,
                            // converted through ToRad before RotateColumn.
                            angle -= handAngle;
                        }
                    }

                    // The endpoints are read from the instance after any move or rebuild and give
                    // the rotation axis.
                    List<Autodesk.Revit.DB.XYZ> endpoints = RevitModelHelper.GetColumnEndpoints(instance);

                    // 部材を回転させる
                    RotateColumn(instance, angle.ToRad(), instance.IsSlantedColumn, endpoints[0], endpoints[1], false);
                }

                // 外周主筋形状
                if (isColumn == true && (rebuilt == true || change.IsRebarChanged == true))
                {
                    // Column pass only. A missing entry passes null through ?.ValueOutput.
                    RevitModelHelper.SetParameterValue(instance.get_Parameter(StructuralMaterialParam), values.Find(DelegateCache.Instance.IsKindSha)?.ValueOutput, true, true, false);
                }

                // Stud pass only: the joint mark and joint position are written when the column
                // was rebuilt or its state changed.
                if (isColumn == false)
                {
                    // 継手
                    if (rebuilt == true || change.IsStateChanged == true)
                    {
                        SetMappedParameters(instance, mapping, StringTable.Fragment9468Len8(), values.Find(DelegateCache.Instance.IsKindCtj)?.ValueOutput, true, false, false);
                        SetMappedParameters(instance, mapping, StringTable.Fragment7432Len10(), values.Find(DelegateCache.Instance.IsKindCti)?.ValueOutput, true, false, false);
                    }
                }

                // Column pass only: the five cover groups use the same keys BuildParameterList
                // reads.
                if (isColumn == true)
                {
                    if (rebuilt == true || change.IsSteelChanged == true)
                    {
                        // 柱かぶり
                        SetMappedParameters(instance, mapping, StringTable.Ξ(), values.Find(DelegateCache.Instance.IsKindXi)?.ValueOutput, true, false, false);
                        SetMappedParameters(instance, mapping, StringTable.Ο(), values.Find(DelegateCache.Instance.IsKindOmicron)?.ValueOutput, true, false, false);
                        SetMappedParameters(instance, mapping, StringTable.Π(), values.Find(DelegateCache.Instance.IsKindPi)?.ValueOutput, true, false, false);
                        SetMappedParameters(instance, mapping, StringTable.Μ(), values.Find(DelegateCache.Instance.IsKindMu)?.ValueOutput, true, false, false);
                        SetMappedParameters(instance, mapping, StringTable.Fragment12562Len12(), values.Find(DelegateCache.Instance.IsKindCth)?.ValueOutput, true, false, false);
                    }
                }

                // 符号
                if (isColumn == false)
                {
                    // 初期値反映時、取込み時または手入力時に対象とする。
                    bool writeSectionMark = false;
                    // The section mark and steel mark are decided separately. Both start false, so
                    // a member with no matching record gets neither.
                    bool writeSteelMark = false;

                    // 初期値反映時
                    if (rebuilt == true)
                    {
                        // A recreated instance has lost its previous values, so both marks are
                        // written.
                        writeSectionMark = true;
                        writeSteelMark = true;
                    }
                    // 柱の取込み時
                    else if (change.IsNameChanged == true)
                    {
                        // A type change also writes both marks.
                        writeSectionMark = true;
                        writeSteelMark = true;
                    }
                    else
                    {
                        // 自動採番された部材、それ以外
                        binding.Instance = instance;
                        // Otherwise the stored record decides: an added record writes both marks,
                        // a linked record writes the section mark, and a fixed record writes the
                        // steel mark. With no record, neither mark is written.
                        MemberRegistry.MemberRecord record = MemberRegistry.Records.Find(binding.MatchesTypeName);

                        // Records are matched through the binding, whose Instance was just set to
                        // the current instance.
                        if (record != null)
                        {
                            if (record.State == DiffCommon.EnumState.追加)
                            {
                                writeSectionMark = true;
                                writeSteelMark = true;
                            }
                            else
                            {
                                if (record.IsLinked == true)
                                {
                                    writeSectionMark = true;
                                }
                                if (record.IsFixed == true)
                                {
                                    writeSteelMark = true;
                                }
                            }
                        }
                    }

                    // 断面符号
                    if (writeSectionMark == true)
                    {
                        // The section mark value goes through the same SetParameterValue helper,
                        // with its flags set to (true, false, true).
                        RevitModelHelper.SetParameterValue(instance.get_Parameter(StructuralMaterialParam), values.Find(DelegateCache.Instance.IsKindLambda)?.ValueOutput, true, false, true);
                    }

                    // 鉄骨符号
                    if (writeSteelMark == true)
                    {
                        // Fallback order: Ctg first, then Ctf, Cte and Ctd. The first entry found
                        // wins, and its Name becomes the mapping key.
                        MemberRegistry.ParamValue firstMark = values.Find(DelegateCache.Instance.IsKindCtg);

                        MemberRegistry.ParamValue steelMark = firstMark ?? values.Find(DelegateCache.Instance.IsKindCtf) ?? values.Find(DelegateCache.Instance.IsKindCte) ?? values.Find(DelegateCache.Instance.IsKindCtd);

                        // 断面選択が指定されている場合
                        if (steelMark != null)
                        {
                            // Nothing is written when none of the four steel mark entries exists.
                            SetMappedParameters(instance, mapping, steelMark.Name, steelMark.ValueOutput, true, false, false);
                        }
                    }
                }

                // 修正フラグを戻す
                RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.ә()), 0, true, false, false);
                // Both flag parameters are reset to 0 only by passes that reach the end, not by
                // passes that wrote or deleted and continued.
                RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.Ә()), 0, true, false, false);
            }
        }

        /// <summary>
        /// グローバル配置基準の大梁と小梁の取込みを行う
        /// </summary>
        private static bool PlaceBeamsWithProgress(DalraVik.FrmProgressBar progress)
        {
            // 取込む場合
            if (AppState.Settings.IncludeGirder == true)
            {
                // Girders are placed first, then small beams. Each loop resets the progress bar
                // maximum to its own count.
                var girders = FrameBuilder.Members.Where(DelegateCache.Instance.SelectGir).ToList();
                int girderCount = girders.Count;

                // プログレスバーを開始する
                progress.progressBar.Maximum = girderCount;

                // The index is shifted by one, so the bar runs from 1 to the count. For 3 girders
                // it shows 1/3, 2/3 and 3/3.
                foreach (var (member, index) in girders.Select((v, i) => (v, i)))
                {
                    // プログレスバーを更新する
                    progress.AdvanceProgress(index + 1, FormatCountText(StringTable.ReadTextAt10910Length8(), index + 1, girderCount), "", "");

                    // 座標情報が未設定はスキップ
                    if (CellsOverlap(member.Ends[0], member.Ends[1], false, -1, -1) == false)
                    {
                        // A girder is skipped when CellsOverlap fails for its two ends; girders
                        // pass false and small beams pass true.
                        continue;
                    }

                    // The section table is chosen by member type across four tables. Any other
                    // type yields null and is skipped below.
                    GGGSTAxStructure section = member.MemberType == DalraVik.EnumBuzai.基礎大梁 ? GarroLor.JobData.FGGSTA[member.TypeIndex] : member.MemberType == DalraVik.EnumBuzai.大梁 ? GarroLor.JobData.GGGSTA[member.TypeIndex] : member.MemberType == DalraVik.EnumBuzai.片持基礎大梁 ? GarroLor.JobData.CFGSTA[member.TypeIndex] : member.MemberType == DalraVik.EnumBuzai.片持大梁 ? GarroLor.JobData.CGGSTA[member.TypeIndex] : null;
                    if (section == null)
                    {
                        continue;
                    }

                    // The placement data is indexed by SectionIndex, and the section table by
                    // TypeIndex.
                    GGGHAIxStructure hai = GarroLor.JobData.GGhai[member.SectionIndex];

                    // 基礎梁？
                    bool isFoundation = member.MemberType == DalraVik.EnumBuzai.基礎大梁 || member.MemberType == DalraVik.EnumBuzai.片持基礎大梁;

                    // ファミリ
                    DalraVik.EnumFamily rcFamily, steelFamily;

                    DalraVik.EnumOCI oci;

                    // Yields the RC family, the steel family and the oci value used by both
                    // placement calls.
                    ResolveFamilyPair(section, hai, out rcFamily, out steelFamily, out oci);

                    // Each girder is wrapped separately, so one failure is logged and the loop
                    // moves to the next girder.
                    try
                    {
                        // RC情報
                        if (member.Kind == DalraVik.EnumKind.RC)
                        {
                            // かぶり厚さ
                            var covers = (hai.Kbr.U, hai.Kbr.D, hai.Kbr.R, hai.Kbr.L);

                            // RC情報
                            PlaceRcBeam(member.Ends[0], member.Ends[1], member.MemberType, hai.GUID, hai.SUIHEIRC.S, hai.SUIHEIRC.E, covers, section, rcFamily, oci, false, isFoundation, 0, 0);
                        }

                        // S情報
                        if (member.Kind == DalraVik.EnumKind.S)
                        {
                            // 継手情報
                            var joints = (hai.Joint.SF, hai.Joint.SL, hai.Joint.EF, hai.Joint.EL);

                            // 鉄骨情報
                            PlaceSteelBeam(member.Ends[0], member.Ends[1], member.MemberType, hai.GUID, hai.SUIHEIS.S, hai.SUIHEIS.E, hai.DeLengS, hai.Sigu.S, hai.Sigu.E, joints, section, steelFamily, oci, false, isFoundation, 0, 0);
                        }
                    }
                    catch (Exception es)
                    {
                        // The exception is logged with an empty message and not rethrown.
                        CommonHelpers.LogException(es, "");
                    }
                }
            }

            // 取込む場合
            if (AppState.Settings.IncludeSmallBeam == true)
            {
                // 小梁取込み対象の明細
                var beams = FrameBuilder.Members.Where(DelegateCache.Instance.SelectBeam).ToList();

                // 小梁取込み対象の件数
                int beamCount = beams.Count;

                // プログレスバーを開始する
                progress.progressBar.Maximum = beamCount;

                // Unlike girders, small beams have no try/catch, so an exception here leaves this
                // method.
                foreach (var (member, index) in beams.Select((v, i) => (v, i)))
                {
                    // プログレスバーを更新する
                    progress.AdvanceProgress(index + 1, FormatCountText(StringTable.ReadTextAt10838Length8(), index + 1, beamCount), "", "");

                    // 座標情報が未設定はスキップ
                    if (CellsOverlap(member.Ends[0], member.Ends[1], true, -1, -1) == false)
                    {
                        // Same skip rule as for girders, but with CellsOverlap's flag set to true.
                        continue;
                    }

                    // 材の種類
                    GGGSTAxStructure section = member.MemberType == DalraVik.EnumBuzai.基礎小梁 ? GarroLor.JobData.FBBSTA[member.TypeIndex] : member.MemberType == DalraVik.EnumBuzai.小梁 ? GarroLor.JobData.BBBSTA[member.TypeIndex] : member.MemberType == DalraVik.EnumBuzai.片持基礎小梁 ? GarroLor.JobData.CFBSTA[member.TypeIndex] : member.MemberType == DalraVik.EnumBuzai.片持小梁 ? GarroLor.JobData.CBBSTA[member.TypeIndex] : null;

                    // Small beam placement data comes from KOBAhai by SectionIndex.
                    KOBTHAIxStructure hai = GarroLor.JobData.KOBAhai[member.SectionIndex];

                    // 基礎梁？
                    bool isFoundation = member.MemberType == DalraVik.EnumBuzai.基礎小梁 || member.MemberType == DalraVik.EnumBuzai.片持基礎小梁;

                    // ファミリ
                    DalraVik.EnumFamily rcFamily, steelFamily;

                    DalraVik.EnumOCI oci;

                    // No placement record is passed here. The RC call below uses fixed covers of
                    // 40 on all four sides and hai.Angle with section.CDD; the steel call uses
                    // zero joints and lengths and section.CShape.BB.
                    ResolveFamilyPair(section, null, out rcFamily, out steelFamily, out oci);

                    // RC情報
                    if (member.Kind == DalraVik.EnumKind.RC)
                    {
                        // かぶり厚さ
                        var covers = (40d, 40d, 40d, 40d);

                        // RC情報
                        PlaceRcBeam(member.Ends[0], member.Ends[1], member.MemberType, hai.GUID, 0, 0, covers, section, rcFamily, oci, true, isFoundation, hai.Angle, section.CDD);
                    }

                    // S情報
                    if (member.Kind == DalraVik.EnumKind.S)
                    {
                        // 継手情報
                        var joints = (0, 0d, 0, 0d);

                        // 鉄骨情報
                        PlaceSteelBeam(member.Ends[0], member.Ends[1], member.MemberType, hai.GUID, 0, 0, 0, hai.Sigu.S, hai.Sigu.E, joints, section, steelFamily, oci, true, isFoundation, hai.Angle, section.CShape.BB);
                    }
                }
            }

            // The method returns true on every path that completes.
            return true;
        }
    }
}
