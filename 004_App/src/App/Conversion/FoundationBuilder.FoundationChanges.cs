/*
 * Turns one footing and its piles into a flat list of named parameter entries, and applies a
 * change record made of such entries back to the Revit model. It also provides grid-range checks
 * and writers for mapped parameters. CollectFoundationParams emits the footing's entries first and
 * then one block per pile, each block led by a type entry. UpdatePileGroup expects the same layout
 * in a change's pile-kind values: it splits them at each type entry and pairs block i with element
 * i + 1 of the change. A mapping entry turns one logical parameter name into one or more Revit
 * parameter names, and the cell checks all read the shared range settings in AppState.Settings.
 */
using Autodesk.Revit.DB;
using DiffCommon;
using System;
using System.Collections.Generic;
using System.Linq;
using App.Project;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;

namespace App.Conversion
{
    /// <summary>
    /// 全建物の部材の数値とObject情報を管理するクラス
    /// </summary>
    internal partial class FoundationBuilder
    {
        #region Plan

        /// <summary>
        /// 杭図
        /// </summary>
        internal static List<ParamEntry> CollectFoundationParams(FrameBuilder.MemberEnd placement, int staIndex, string fugo, string guid, Polygon3DArrayxStructure polygon)
        {
            // The list is returned as built: footing entries first, then pile blocks only when a
            // pile polygon and a pile family name are both found.
            List<ParamEntry> entries = new List<ParamEntry>(); // 全建物の部材の数値とObject情報を管理
            //
            EnumKind kind = EnumKind.基礎;
            // staIndex indexes the job's footing table directly. The footing supplies the family
            // here, and later the pile depth, diameter and length values (KUIDep, KEI, KUIL).
            FFFSTAxStructure footing = GarroLor.JobData.FFFSTA[staIndex];
            var family = footing.GetFamily();
            //

            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, EnumMappingBuzai.基礎杭)];
            // The type variables are reassigned group by group, so each AddEntry takes whatever
            // value the variable holds at that point.
            DiffCommon.EnumParamType iEnumParamType1 = DiffCommon.EnumParamType.部材の符号;

            AddEntry(entries, StringTable.FamilyParamName(), mapping.FamilyName, iEnumParamType1, kind, false, true, false); //Family
            // The same label is added again as each pile's type entry below, so the footing and
            // its piles share one type name.
            AddEntry(entries, StringTable.Fragment4054Len8(), BuildLabel(fugo, -1, true, EnumOCI.no), iEnumParamType1, kind, false, true, false); //Type
            //
            DiffCommon.EnumParamType iEnumParamType2 = DiffCommon.EnumParamType.部材のXY座標;
            // This entry keeps only the plan position of the base point; the next one keeps the
            // full 3D point under a different name.
            AddEntry(entries, StringTable.LookupText267(), GeometryFuncs.GeometryUtils.ToVector3D(placement.BasePoint.ToXY()), iEnumParamType2, kind, false, true, false); //座標(mm
            AddEntry(entries, StringTable.CoordinateParamName(), GeometryFuncs.GeometryUtils.ToVector3D(placement.BasePoint), iEnumParamType2, kind, false, false, false); //TXT(High Accuracy
            //
            if (family == EnumFamily.BOX基礎テーパ付 && footing.CX > 0 && footing.CY > 0)
            {
                // The tapered box reads points 5 to 8 of solid 2, so that solid needs at least
                // nine points. Size X is edge 5–6 and size Y is edge 6–7.
                var points = polygon.Solids[2].Points.Select(xs => xs.ToXYZ()).ToList();
                AddMappedEntry(entries, mapping, StringTable.FootingSizeXParamName(), points[5].DistanceTo(points[6]), iEnumParamType2, kind, false, true, false);
                AddMappedEntry(entries, mapping, StringTable.FootingSizeYParamName(), points[6].DistanceTo(points[7]), iEnumParamType2, kind, false, true, false);
                // Offset X is the distance that ProjectPointOnLine reports from the base point, in
                // plan, to the line joining the midpoints of edges 5–6 and 7–8. The foot and param
                // outputs are not used.
                XYZ midpoint1 = (points[5] + points[6]) / 2;
                XYZ midpoint2 = (points[7] + points[8]) / 2;
                GeometryUtils.ProjectPointOnLine(placement.BasePoint.ToXY(), midpoint1.ToXY(), midpoint2.ToXY(), out double distance, out XYZ foot, out double param, false);
                AddMappedEntry(entries, mapping, StringTable.FootingOffsetXParamName(), distance, iEnumParamType2, kind, false, true, false);
                //
                midpoint1 = (points[5] + points[8]) / 2;
                midpoint2 = (points[6] + points[7]) / 2;
                GeometryUtils.ProjectPointOnLine(placement.BasePoint.ToXY(), midpoint1.ToXY(), midpoint2.ToXY(), out distance, out foot, out param, false);
                AddMappedEntry(entries, mapping, StringTable.FootingOffsetYParamName(), distance, iEnumParamType2, kind, false, true, false);
            }
            //
            iEnumParamType2 = DiffCommon.EnumParamType.部材のレベル;
            // GridIndex.Item3 is used one-based here (minus 1 into ZLevels). That level's name is
            // then resolved to an index into MemberRegistry.Summaries, which all level and offset
            // entries below share.
            int levelIndex = FindLevelIndexByName(FrameBuilder.Grid.ZLevels[placement.GridIndex.Item3 - 1].Item1);
            AddEntry(entries, StringTable.LevelParamName(), MemberRegistry.Summaries[levelIndex].Key, iEnumParamType2, kind, false, true, false); //レベル
            // The offset is measured from that level's elevation. For example, base Z 1500 with
            // level Amount 1000 gives 500.
            AddEntry(entries, StringTable.OffsetParamName(), placement.BasePoint.Z - MemberRegistry.Summaries[levelIndex].Amount, iEnumParamType2, kind, false, true, false); //オフセット
            AddEntry(entries, StringTable.LevelIndexParamName(), levelIndex, iEnumParamType2, kind, false, false, false); //自由(整数
                                                                    //
            AddEntry(entries, StringTable.RotationParamName(), VALDANIAExt.GetFoundationAngle(polygon, footing).ToAng(), DiffCommon.EnumParamType.部材の回転, kind, false, true, false); // 計算で求めた回転角
            //
            iEnumParamType1 = DiffCommon.EnumParamType.部材のコンクリート強度;
            // Material kind 1 is used for the footing and kind 2 for the piles below. Both are
            // read for storey Item3 as is, without the minus 1 used above.
            int footingMaterialKind = 1;
            string materialText = GarroLor.JobData.GetMateFC(placement.GridIndex.Item3, footingMaterialKind);
            // When a model material with this name is found, its Name is written; otherwise the
            // raw text from the job is used.
            string fcText = RevitModelHelper.FindMaterialByName(materialText)?.Name ?? materialText;
            AddEntry(entries, StringTable.ConcreteStrengthParamName(), fcText, iEnumParamType1, kind, false, true, false); //Txt
            //
            iEnumParamType1 = DiffCommon.EnumParamType.部材その他;
            AddEntry(entries, StringTable.UserIdParamName(), guid, iEnumParamType1, kind, false, false, false); //UserID：小施工面の記号

            //
            var pilePolygon = FrameBuilder.FindPolygonByGuid(guid, 2052);
            var pileMapping = MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)];
            // Without a pile polygon, or with an empty pile family name, the caller gets only the
            // footing entries.
            if (pilePolygon == null || pileMapping.FamilyName == "")
            {
                return entries;
            }
            kind = EnumKind.杭;
            DiffCommon.EnumParamType iEnumParamType3 = DiffCommon.EnumParamType.部材のXY座標;
            DiffCommon.EnumParamType iEnumParamType4 = DiffCommon.EnumParamType.部材のレベル;
            int pileMaterialKind = 2;
            materialText = GarroLor.JobData.GetMateFC(placement.GridIndex.Item3, pileMaterialKind);
            fcText = RevitModelHelper.FindMaterialByName(materialText)?.Name ?? materialText;
            // The loop starts at solid 1, so solid 0 yields no pile; each later solid yields
            // exactly one pile block.
            for (int i = 1; i < pilePolygon.Solids.Count(); i++)
            {
                iEnumParamType1 = DiffCommon.EnumParamType.部材の符号;
                // This type entry must stay first in the block, because UpdatePileGroup starts a
                // new block at every entry with this name.
                AddEntry(entries, StringTable.Fragment4054Len8(), BuildLabel(fugo, -1, true, EnumOCI.no), iEnumParamType1, kind, false, true, false); //Type
                // The pile position is point 2 of the solid shifted by Settings.Offset, whereas
                // the footing's base point is used unshifted.
                XYZ xyz = pilePolygon.Solids[i].Points[2].ToXYZ() + AppState.Settings.Offset;
                AddEntry(entries, StringTable.LookupText267(), GeometryFuncs.GeometryUtils.ToVector3D(xyz.ToXY()), iEnumParamType3, kind, false, true, false); //座標(mm
                AddEntry(entries, StringTable.CoordinateParamName(), GeometryFuncs.GeometryUtils.ToVector3D(xyz), iEnumParamType3, kind, false, false, false); //TXT(High Accuracy
                //                                                
                AddEntry(entries, StringTable.LevelParamName(), MemberRegistry.Summaries[levelIndex].Key, iEnumParamType4, kind, false, true, false); //レベル
                // The pile offset also subtracts KUIDep. For example, Z 1500, level Amount 1000
                // and KUIDep 200 give 300.
                AddEntry(entries, StringTable.OffsetParamName(), xyz.Z - MemberRegistry.Summaries[levelIndex].Amount - footing.KUIDep, iEnumParamType4, kind, false, true, false); //オフセット
                AddEntry(entries, StringTable.LevelIndexParamName(), levelIndex, iEnumParamType4, kind, false, false, false); //自由(整数
                //
                iEnumParamType1 = DiffCommon.EnumParamType.部材のコンクリート強度;
                AddEntry(entries, StringTable.ConcreteStrengthParamName(), fcText, iEnumParamType1, kind, false, true, false); //Txt
                //
                iEnumParamType1 = DiffCommon.EnumParamType.部材その他;
                // Diameter and length are keyed through the pile family's mapping rather than the
                // footing's.
                AddMappedEntry(entries, pileMapping, StringTable.PileDiameterParamName(), footing.KEI, iEnumParamType1, kind, false, false, false); //自由
                AddMappedEntry(entries, pileMapping, StringTable.PileLengthParamName(), footing.KUIL, iEnumParamType1, kind, false, false, false); //自由
                AddEntry(entries, StringTable.UserIdParamName(), guid, iEnumParamType1, kind, false, false, false); //UserID：小施工面の記号
            }
            return entries;
        }
        #endregion

        #region Struct

        /// <summary>
        /// Applies one change record to a footing and its piles. Elements[0] is the footing and
        /// Elements[i + 1] is the existing pile of block i. Each ParamValue carries the target in
        /// Value and the model's current state in Args[0]. The change flags pick the steps:
        /// IsNameChanged swaps types, IsSizeChanged moves, IsParamChanged sets level and offset,
        /// IsAdded rotates, and IsRebarChanged sets material; a failed move forces all of them.
        /// </summary>
        internal static void UpdatePileGroup(MemberRegistry.MemberChange change)
        {
            // The footing cast below needs Elements[0], so an empty change ends here.
            if (!change.Elements.Any())
            {
                return;
            }

            FamilyInstance footingInstance = (FamilyInstance)change.Elements[0]; // 杭基礎

            // Only footing-kind values are read until the pile section; pile-kind values are split
            // into blocks further down.
            List<MemberRegistry.ParamValue> footingValues = change.Params.Where(a => a.Kind == DiffCommon.EnumParamKind.基礎).ToList();

            // The family is derived from the instance's current family name, so it is looked up
            // again after a type swap.
            EnumFamily footingFamily = FindFamilyByMapping(footingInstance.Symbol.FamilyName, EnumMappingBuzai.基礎杭);
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(footingFamily, EnumMappingBuzai.基礎杭)];

            //
            MemberRegistry.ParamValue coordinateValue = footingValues.Find(a => a.Name == StringTable.CoordinateParamName());
            // Value holds the new position and Args[0] the one in the model now; MoveFamilyBy moves
            // from Args[0] to Value, so the rotation axis goes through the final position.
            var newPosition = ((Vector3D)coordinateValue.Value).ToXYZ();

            if (change.IsNameChanged)
            { // 断面
                // Both the family and type entries must be present when IsNameChanged is set,
                // because they are cast without a null check.
                MemberRegistry.ParamValue familyValue = footingValues.Find(a => a.Name == StringTable.FamilyParamName());
                MemberRegistry.ParamValue typeValue = footingValues.Find(a => a.Name == StringTable.Fragment4054Len8());

                string familyName = (string)familyValue.Value;
                string typeName = (string)typeValue.Value;

                FamilySymbol newSymbol = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(familyName), typeName);

                // The new type may belong to a different family, which is why the family and its
                // mapping are resolved again right after.
                footingInstance.ChangeTypeId(newSymbol.Id);
                footingFamily = FindFamilyByMapping(footingInstance.Symbol.FamilyName, EnumMappingBuzai.基礎杭);
                mapping = MappingTable.MappingsByFamily[(footingFamily, EnumMappingBuzai.基礎杭)];
            }
            // Regenerating brings the document up to date after a possible type swap, before the
            // move and parameter writes that follow.
            RevitModelHelper.Document.Regenerate();

            // rebuilt also forces the level, rotation and material steps below, since a recreated
            // instance keeps none of the old settings.
            bool rebuilt = false;
            if (change.IsSizeChanged)
            { // 位置
                XYZ newPoint = ((Vector3D)coordinateValue.Value).ToXYZ();
                XYZ oldPoint = ((Vector3D)coordinateValue.Args[0]).ToXYZ();

                // If the move fails, the footing is deleted and placed again. rebuilt then makes
                // every later step run as well.
                if (!MoveFamilyBy(ref footingInstance, newPoint, oldPoint))
                {
                    rebuilt = true;
                    FamilySymbol symbol = footingInstance.Symbol;

                    RevitModelHelper.Document.Delete(footingInstance.Id);

                    // The recreated footing is placed with the model's current level and offset
                    // (Args[0]); the new ones are then applied by the level step, which rebuilt
                    // forces.
                    int levelIndex = (int)footingValues.Find(a => a.Name == StringTable.LevelIndexParamName()).Args[0];
                    Level level = RevitModelHelper.Levels[levelIndex];

                    double offset = (double)footingValues.Find(a => a.Name == StringTable.OffsetParamName()).Args[0];
                    // Uses newPosition (Value), the position the move was meant to reach.
                    footingInstance = RevitModelHelper.CreateFoundationInstance(symbol, newPosition.Toft(), level, offset);
                }
                // Any of the four taper entries may be absent. Find then returns null, ?. passes
                // null on, and SetMappedParameters writes nothing.
                SetMappedParameters(footingInstance, mapping, StringTable.FootingSizeXParamName(), footingValues.Find(a => a.Name == StringTable.FootingSizeXParamName())?.ValueOutput);
                SetMappedParameters(footingInstance, mapping, StringTable.FootingSizeYParamName(), footingValues.Find(a => a.Name == StringTable.FootingSizeYParamName())?.ValueOutput);
                SetMappedParameters(footingInstance, mapping, StringTable.FootingOffsetXParamName(), footingValues.Find(a => a.Name == StringTable.FootingOffsetXParamName())?.ValueOutput);
                SetMappedParameters(footingInstance, mapping, StringTable.FootingOffsetYParamName(), footingValues.Find(a => a.Name == StringTable.FootingOffsetYParamName())?.ValueOutput);

                // The UserId entry must exist here, since ValueOutput is read without a null
                // check. It is written only when the size changed.
                RevitModelHelper.SetParameterValue(footingInstance.LookupParameter(StringTable.UserIdParamName()), footingValues.Find(a => a.Name == StringTable.UserIdParamName()).ValueOutput, true, false, false);
            }

            if (rebuilt || change.IsParamChanged)
            { // 長さ
                // Unlike the rebuild path, level and offset come from Value, the target state.
                int levelIndex = (int)footingValues.Find(a => a.Name == StringTable.LevelIndexParamName()).Value;
                Level level = RevitModelHelper.Levels[levelIndex];

                double offset = (double)footingValues.Find(a => a.Name == StringTable.OffsetParamName()).Value;
                RevitModelHelper.SetParameterValue(footingInstance.get_Parameter(BuiltInParameter.FAMILY_LEVEL_PARAM), level.Id, true, false, false);
                RevitModelHelper.SetParameterValue(footingInstance.get_Parameter(BuiltInParameter.INSTANCE_FREE_HOST_OFFSET_PARAM), offset, true, false, false);
            }
            if (rebuilt || change.IsAdded)
            { // 水平角度
                MemberRegistry.ParamValue angleData = footingValues.Find(a => a.Name == StringTable.RotationParamName());
                double diffAngle;
                if (rebuilt)
                {
                    // A rebuilt and added footing turns by the full Value. A rebuilt existing one
                    // turns by Args[0], its angle before deletion. Otherwise only the difference
                    // is applied: Value 30 and Args[0] 10 rotate by 20, converted with ToRad.
                    diffAngle = change.IsAdded ? (double)angleData.Value : (double)angleData.Args[0];
                }
                else
                {
                    diffAngle = (double)angleData.Value - (double)angleData.Args[0];
                }
                // The axis is one unit long along Z, from the target position converted with Toft.
                Line axis = Line.CreateBound(newPosition.Toft(), newPosition.Toft() + XYZ.BasisZ);
                footingInstance.Location.Rotate(axis, diffAngle.ToRad());
            }
            if (rebuilt || change.IsRebarChanged)
            {
                // ValueOutput may be null when the strength entry is missing, and it is passed on
                // as is.
                RevitModelHelper.SetParameterValue(footingInstance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), footingValues.Find(a => a.Name == StringTable.ConcreteStrengthParamName())?.ValueOutput, true, true, false);
            }

            // From here on, mapping refers to the pile family's entry, not the footing's.
            mapping = MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)];

            List<List<MemberRegistry.ParamValue>> pileBlocks = new List<List<MemberRegistry.ParamValue>>();
            var pileValues = change.Params.Where(a => a.Kind == DiffCommon.EnumParamKind.杭).ToList();
            // Every type entry opens a block, and any pile values before the first one are
            // dropped.
            var blockStarts = pileValues.Select((a, index) => (data: a, index)).Where(a => a.data.Name == StringTable.Fragment4054Len8()).ToList();
            for (int i = 0; i < blockStarts.Count; i++)
            {
                int start = blockStarts[i].index;
                // A block runs up to the next type entry or the list end. For example, type
                // entries at 0 and 5 in ten values give blocks 0–4 and 5–9.
                int end = i == blockStarts.Count - 1 ? pileValues.Count : blockStarts[i + 1].index;
                List<MemberRegistry.ParamValue> block = pileValues.Skip(start).Take(end - start).ToList();
                pileBlocks.Add(block);
            }
            for (int i = 0; i < pileBlocks.Count; i++)
            {
                List<MemberRegistry.ParamValue> block = pileBlocks[i];
                var typeEntry = block[0];
                // Args null means the pile does not exist in the model yet, so it is created in
                // the else branch. Args set with Value null means the pile is deleted.
                if (typeEntry.Args != null)
                {
                    // Block order must match element order, with block i paired to Elements[i +
                    // 1].
                    FamilyInstance pile = (FamilyInstance)change.Elements[i + 1];
                    if (typeEntry.Value != null)
                    {
                        coordinateValue = block.Find(a => a.Name == StringTable.CoordinateParamName());
                        var pilePosition = ((Vector3D)coordinateValue.Value).ToXYZ();

                        if (change.IsNameChanged)
                        { // 断面
                            string typeName = (string)block.Find(a => a.Name == StringTable.Fragment4054Len8()).Value;
                            FamilySymbol newSymbol = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(mapping.FamilyName), typeName);
                            pile.ChangeTypeId(newSymbol.Id);
                        }
                        // The document is regenerated once per existing pile, after its possible
                        // type swap.
                        RevitModelHelper.Document.Regenerate();

                        bool pileRebuilt = false;
                        if (change.IsSizeChanged)
                        { // 位置
                            XYZ newPoint = ((Vector3D)coordinateValue.Value).ToXYZ();
                            XYZ oldPoint = ((Vector3D)coordinateValue.Args[0]).ToXYZ();

                            if (!MoveFamilyBy(ref pile, newPoint, oldPoint))
                            {
                                pileRebuilt = true;
                                FamilySymbol symbol = pile.Symbol;

                                RevitModelHelper.Document.Delete(pile.Id);

                                // As with the footing, the recreated pile uses the current level
                                // and offset; the new ones follow in the next step.
                                int levelIndex = (int)block.Find(a => a.Name == StringTable.LevelIndexParamName()).Args[0];
                                Level level = RevitModelHelper.Levels[levelIndex];

                                double offset = (double)block.Find(a => a.Name == StringTable.OffsetParamName()).Args[0];
                                pile = RevitModelHelper.CreateFoundationInstance(symbol, pilePosition.Toft(), level, offset);
                                // A rebuilt pile gets its UserId here, while a moved pile keeps
                                // its own.
                                RevitModelHelper.SetParameterValue(pile.LookupParameter(StringTable.UserIdParamName()), block.Find(a => a.Name == StringTable.UserIdParamName()).ValueOutput, true, false, false);
                            }
                        }

                        if (pileRebuilt || change.IsParamChanged)
                        { // 長さ
                            int levelIndex = (int)block.Find(a => a.Name == StringTable.LevelIndexParamName()).Value;
                            Level level = RevitModelHelper.Levels[levelIndex];
                            double offset = (double)block.Find(a => a.Name == StringTable.OffsetParamName()).Value;
                            RevitModelHelper.SetParameterValue(pile.get_Parameter(BuiltInParameter.FAMILY_LEVEL_PARAM), level.Id, true, false, false);
                            RevitModelHelper.SetParameterValue(pile.get_Parameter(BuiltInParameter.INSTANCE_FREE_HOST_OFFSET_PARAM), offset, true, false, false);
                        }

                        if (pileRebuilt || change.IsRebarChanged)
                        {
                            RevitModelHelper.SetParameterValue(pile.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), block.Find(a => a.Name == StringTable.ConcreteStrengthParamName())?.ValueOutput, true, true, false);
                        }
                        // Diameter and length are rewritten for a rebuilt pile, after a type swap,
                        // or when the footing's registry record is in the 追加 state or flagged.
                        bool resetSizes = false;
                        if (pileRebuilt)
                        {
                            resetSizes = true;
                        }
                        else if (change.IsNameChanged)
                        {
                            resetSizes = true;
                        }
                        else
                        {
                            // The record is matched by TypeName against the footing instance's
                            // Name, not the pile's.
                            var record = MemberRegistry.Records.Find(a => a.TypeName == footingInstance.Name);

                            if (record != null)
                            {
                                if (record.State == EnumState.追加)
                                {
                                    resetSizes = true;
                                }
                                else if (record.IsFlagged)
                                {
                                    resetSizes = true;
                                }
                            }
                        }
                        if (resetSizes)
                        {
                            var diameterValue = block.Find(a => a.Name == StringTable.PileDiameterParamName());
                            if (diameterValue != null)
                            {
                                SetMappedParameters(pile, mapping, StringTable.PileDiameterParamName(), diameterValue.ValueOutput);
                            }
                            var lengthValue = block.Find(a => a.Name == StringTable.PileLengthParamName());
                            if (lengthValue != null)
                            {
                                SetMappedParameters(pile, mapping, StringTable.PileLengthParamName(), lengthValue.ValueOutput);
                            }
                        }
                    }
                    else
                    {
                        // A type entry whose Args is set but whose Value is null removes the pile
                        // from the model.
                        RevitModelHelper.Document.Delete(pile.Id);
                    }
                }
                else
                {
                    // A new pile always uses the pile mapping's family, with the type name taken
                    // from the block.
                    Family pileFamily = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
                    string typeName = (string)block.Find(a => a.Name == StringTable.Fragment4054Len8()).Value;
                    FamilySymbol pileSymbol = RevitModelHelper.FindFamilySymbolByName(pileFamily, typeName);
                    XYZ position = ((Vector3D)block.Find(a => a.Name == StringTable.CoordinateParamName()).Value).ToXYZ();
                    double offset = (double)block.Find(a => a.Name == StringTable.OffsetParamName()).Value;
                    int levelIndex = (int)block.Find(a => a.Name == StringTable.LevelIndexParamName()).Value;
                    Level level = RevitModelHelper.Levels[levelIndex];
                    // The document is regenerated before the new instance is placed.
                    RevitModelHelper.Document.Regenerate();
                    FamilyInstance newPile = RevitModelHelper.CreateFoundationInstance(pileSymbol, position.Toft(), level, offset);
                    var diameterData = block.Find(a => a.Name == StringTable.PileDiameterParamName());
                    if (diameterData != null)
                    {
                        // The raw Value is cast to double here, while existing piles are given
                        // ValueOutput.
                        SetMappedParameters(newPile, mapping, StringTable.PileDiameterParamName(), (double)diameterData.Value);
                    }
                    var lengthData = block.Find(a => a.Name == StringTable.PileLengthParamName());
                    if (lengthData != null)
                    {
                        SetMappedParameters(newPile, mapping, StringTable.PileLengthParamName(), (double)lengthData.Value);
                    }
                    var materialData = block.Find(a => a.Name == StringTable.ConcreteStrengthParamName());
                    if (materialData != null)
                    {
                        RevitModelHelper.SetParameterValue(newPile.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), (string)materialData.Value, true, true, false);
                    }
                    // The UserId entry must exist in every new block, because it is cast without a
                    // null check.
                    RevitModelHelper.SetParameterValue(newPile.LookupParameter(StringTable.UserIdParamName()), (string)block.Find(a => a.Name == StringTable.UserIdParamName()).Value, true, false, false);
                }
            }

        }


        #endregion

        #region Etc

        /// <summary>
        /// 設置判定
        /// </summary>
        internal static bool CellsOverlap(FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, bool byHeight, int levelMin = -1, int levelMax = -1)
        {
            // With byHeight, the level comes from FindDiffIndex of the lower Z and the strict
            // level check is used. Otherwise it is the smaller of levelMin and levelMax when both
            // are given, or else the smaller grid level, and the storey below also counts.
            if (byHeight)
            {
                int level = FindDiffIndex(Math.Min(start.BasePoint.Z, end.BasePoint.Z));
                return AnyCellInRange(Math.Min(start.GridIndex.Item1, end.GridIndex.Item1)
                         , Math.Max(start.GridIndex.Item1, end.GridIndex.Item1)
                         , Math.Min(start.GridIndex.Item2, end.GridIndex.Item2)
                         , Math.Max(start.GridIndex.Item2, end.GridIndex.Item2)
                         , level, false);
            }
            else
                return AnyCellInRange(Math.Min(start.GridIndex.Item1, end.GridIndex.Item1)
                         , Math.Max(start.GridIndex.Item1, end.GridIndex.Item1)
                         , Math.Min(start.GridIndex.Item2, end.GridIndex.Item2)
                         , Math.Max(start.GridIndex.Item2, end.GridIndex.Item2)
                         , levelMin != -1 && levelMax != -1 ? Math.Min(levelMin, levelMax) : Math.Min(start.GridIndex.Item3, end.GridIndex.Item3), true);
        }

        /// <summary>
        /// 設置判定
        /// </summary>
        internal static bool AnyCellInRange(int xLow, int xHigh, int yLow, int yHigh, int level, bool allowLevelBelow)
        {
            // Both bounds are inclusive, and the first allowed cell ends the search. For example,
            // x 2..3 with y 1..1 checks (2,1) and then (3,1).
            for (int i = xLow; i <= xHigh; i++)
            {
                for (int j = yLow; j <= yHigh; j++)
                {
                    if (IsCellInBounds(i, j, level, allowLevelBelow))
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 設置判定
        /// </summary>
        internal static bool IsCellAllowed(int level, bool allowLevelBelow = false)
        {
            // The lower corner of the X and Y ranges lies inside them whenever each Item1 ≤ Item2,
            // so in effect only the level is tested.
            return IsCellInBounds(AppState.Settings.XAxisRange.Item1, AppState.Settings.YAxisRange.Item1, level, allowLevelBelow);
        }
        internal static bool IsCellTupleAllowed((int, int, int) item, bool allowLevelBelow = false)
        {
            // The tuple fields are used as X, Y and level, in that order.
            return IsCellInBounds(item.Item1, item.Item2, item.Item3, allowLevelBelow);
        }

        /// <summary>
        /// 設置判定
        /// </summary>
        private static bool IsCellInBounds(int xValue, int yValue, int level, bool allowLevelBelow = false)
        {
            // With the range unused (the dialog's range box off) everything passes.
            if (!AppState.Settings.IsEnabled)
                return true;

            // In strict mode, X, Y and level must each lie in their inclusive range.
            if (!allowLevelBelow)
            {
                if (AppState.Settings.XAxisRange.Item1 <= xValue && xValue <= AppState.Settings.XAxisRange.Item2
                 && AppState.Settings.YAxisRange.Item1 <= yValue && yValue <= AppState.Settings.YAxisRange.Item2
                 && AppState.Settings.LevelRange.Item1 <= level && level <= AppState.Settings.LevelRange.Item2)
                    return true;
            }
            else
            {
                if (AppState.Settings.XAxisRange.Item1 <= xValue && xValue <= AppState.Settings.XAxisRange.Item2
                 && AppState.Settings.YAxisRange.Item1 <= yValue && yValue <= AppState.Settings.YAxisRange.Item2)
                {
                    // The storey-below check in the else branch also runs when IncludeSameLevel is
                    // on but the level itself is out of range.
                    if (AppState.Settings.IncludeSameLevel && AppState.Settings.LevelRange.Item1 <= level && level <= AppState.Settings.LevelRange.Item2) //指定の構造階
                        return true;

                    else
                    {
                        // A member is also accepted when the storey below it is in range. level
                        // >= 1 stops this from reaching below 0; for example, level 3 passes
                        // when the level range covers 2.
                        if (level >= 1 && AppState.Settings.LevelRange.Item1 <= level - 1 && level - 1 <= AppState.Settings.LevelRange.Item2) // 下端の構造階
                            return true;
                    }
                }
            }
            // A cell outside the X or Y range always fails, whatever its level.
            return false;
        }

        /// <summary>
        /// 値の設定
        /// </summary>
        internal static void SetMappedParameters(Element element, MappingTable.MappingEntry mapping, string name, object value, bool bAllow = true, bool dBarLength = false, bool bSelect = false)
        {
            // A null value is skipped rather than written, so a missing entry leaves the Revit
            // parameters unchanged.
            if (value == null)
            { return; }
            // A name with no mapping is skipped silently.
            if (!mapping.ComponentLists.ContainsKey(name))
            { return; }
            // One logical name can list several Revit parameter names, and each is looked up and
            // written with the same flags.
            foreach (var pname in mapping.ComponentLists[name].Item1)
            {
                RevitModelHelper.SetParameterValue(element.LookupParameter(pname), value, bAllow, dBarLength, bSelect);
            }
        }

        /// <summary>
        /// 値の設定
        /// </summary>
        private static void SetMappedTextParameters(Element element, MappingTable.MappingEntry mapping, string text, string key, string reject = "")
        {
            // The mapping is looked up by key, not by text; text is what gets written. A missing
            // key throws here, while SetMappedParameters would skip it.
            foreach (var pname in mapping.ComponentLists[key].Item1)
            {
                // A missing or read-only parameter ends the whole method, so any later names in
                // the list are not written.
                Parameter paramToCheck = element.LookupParameter(pname);
                if (paramToCheck == null || paramToCheck.IsReadOnly)
                    return;

                if (paramToCheck.StorageType == StorageType.String)
                {
                    RevitModelHelper.SetParameterValue(paramToCheck, text, true, false, false);
                }
                else
                {
                    // For non-string storage, the text is split into a text part and a number, and
                    // the number is written with bAllow false.
                    JobLoader.SplitUnitText(text, out string str, out double num);
                    RevitModelHelper.SetParameterValue(paramToCheck, num, false, false, false);

                    // reject names a second mapping key, and the split-off text part goes to that
                    // key's parameters through SetMappedParameters, which skips it if unmapped.
                    if (reject != "")
                    {
                        SetMappedParameters(element, mapping, reject, str);
                    }
                }
            }
        }
        #endregion
    }
}
