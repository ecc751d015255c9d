/*
 * Converts brace family instances to and from lists of labelled parameter entries, and builds
 * Revit walls, with analytical panels and openings, from wall members. BuildInstanceParams reads a
 * brace into entries grouped by parameter type. ApplyBraceChange looks those entries up again by
 * the same StringTable labels, reading Value as the new value and Args[0] as the old one. It then
 * moves or recreates the brace, then sets rotation, type and material, in that order.
 * BuildAllWalls calls BuildWall for each wall member, and CollectWallParams turns the same wall
 * inputs into entries, using the same type label and opening points as BuildWall.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using DalraVik;
using DiffCommon;
using App.Project;
using static App.Project.MemberRegistry;
using GeometryUtils = GeometryFuncs.GeometryUtils;

namespace App.Conversion
{
    /// <summary>
    /// 逆変換のコード
    /// </summary>
    partial class FoundationBuilder
    {
        #region ツール
        /// <summary>
        /// 自由形ブレース(筋かい@垂直ブレース)プロパティ取得
        /// </summary>
        internal static List<ParamEntry> BuildInstanceParams(
            FamilyInstance brace
            , EnumFamily family
            , List<XYZ> points
        )
        {
            // Entries are added in groups, and each group's parameter type comes from the
            // paramType variable as it stands when the entry is added, so moving a line between
            // groups changes its type.
            List<ParamEntry> props = new List<ParamEntry>();
            // The dictionary indexer throws KeyNotFoundException when there is no brace mapping
            // for this family.
            var mapping = MappingTable.MappingsByFamily[(family, EnumMappingBuzai.ブレース)];
            var paramType = DiffCommon.EnumParamType.部材の符号;
            props.Add(new ParamEntry(StringTable.ҝ(), brace.Symbol.FamilyName, paramType, EnumKind.no, false, false, true));
            // When IsAzs is set, the type value comes from a named instance parameter; if that
            // text is blank or whitespace, the symbol name is used instead.
            if (AppState.IsAzs)
            {
                string name = RevitModelHelper.GetParameterTextByName(brace, StringTable.ReadTextAt8760Length14());
                if (name.Trim() == "") name = brace.Symbol.Name;
                props.Add(new ParamEntry(StringTable.Fragment4054Len8(), name, paramType, EnumKind.no, false, false, true));
            }
            else
            {
                props.Add(new ParamEntry(StringTable.Fragment4054Len8(), brace.Symbol.Name, paramType, EnumKind.no, false, false, true));
            }
            // Appends the mapping's values for the symbol under the group label, using the same
            // type-level flags.
            AddGroupValues(props, mapping, brace.Symbol, StringTable.Έ(), paramType, EnumKind.no, false, false);

            paramType = DiffCommon.EnumParamType.部材のXY座標;
            // 座標
            props.Add(new ParamEntry(StringTable.Ζ(), new List<DiffCommon.Vector3D> { GeometryFuncs.GeometryUtils.ToVector3D(points[0].ToXY()), GeometryFuncs.GeometryUtils.ToVector3D(points[1].ToXY()) }, paramType, EnumKind.no, false, false, true));

            // 中心線表示
            props.Add(new ParamEntry(StringTable.Η(), RevitModelHelper.GetMemberEndpoints(brace), paramType, EnumKind.no, true, false, false));
            // 構造と非構造
            bool isStructure = brace.StructuralUsage == StructuralInstanceUsage.Brace;
            // ApplyBraceChange compares against this same structural text to decide whether the
            // recreated brace is structural.
            props.Add(new ParamEntry(StringTable.ң(), isStructure ? StringTable.LookupText154() : StringTable.Б(), paramType, EnumKind.no, false, false, false));

            // 入力レベル
            paramType = DiffCommon.EnumParamType.部材のレベル;
            // The level name entry is editable only outside IsAzs mode.
            bool enabledTopLevel = !AppState.IsAzs;
            // This index is used here against MemberRegistry.Summaries, and the raw index entry
            // below is used by ApplyBraceChange to index RevitModelHelper.Levels.
            int levelID = FindLevelIndexById(brace.get_Parameter(BuiltInParameter.INSTANCE_REFERENCE_LEVEL_PARAM).AsElementId());
            props.Add(new ParamEntry(StringTable.д(), MemberRegistry.Summaries[levelID].Key, paramType, EnumKind.no, enabledTopLevel, false, enabledTopLevel));
            props.Add(new ParamEntry(StringTable.Fragment8606Len20(), levelID, paramType, EnumKind.no, true, false, false));
            // 入力始端レベル
            props.Add(new ParamEntry(StringTable.Fragment8474Len14(), points[0].Z, paramType, EnumKind.no, false, false, true));
            // 入力終端レベル
            props.Add(new ParamEntry(StringTable.Fragment8360Len14(), points[1].Z, paramType, EnumKind.no, false, false, true));

            // 回転
            paramType = DiffCommon.EnumParamType.部材の回転;

            // The stored bend angle is passed through ToAng, and ApplyBraceChange passes it back
            // through ToRad before writing it.
            props.Add(new ParamEntry(StringTable.Ҝ(), RevitModelHelper.GetParameterNumber(brace, BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE, false).ToAng(), paramType, EnumKind.no, false, false, true));

            // その他
            paramType = DiffCommon.EnumParamType.部材その他;
            props.Add(new ParamEntry(StringTable.Λ(), RevitModelHelper.GetParameterText(brace, StructuralMaterialParam), paramType, EnumKind.no, false, true, false));
            props.Add(new ParamEntry(StringTable.Θ(), RevitModelHelper.GetParameterTextByName(brace, StringTable.Θ()), paramType, EnumKind.no, true, false, false));

            return props;
        }
        #endregion
        #region 通常部材
        /// <summary>
        /// Applies one diff change to an existing brace: move or recreate, then rotation, then type
        /// change, then material.
        /// </summary>
        internal static void ApplyBraceChange(MemberChange change)
        {
            BuildState state = new BuildState();
            // The BuildState is created before this check, and a change with no elements does
            // nothing.
            if (!change.Elements.Any()) return;
            // Throws InvalidCastException if the first element is not a FamilyInstance.
            state.FamilyInstance = (FamilyInstance)change.Elements[0];
            var values = change.Params;
            var familyValue = values.Find(m => m.Name == StringTable.ҝ());
            var typeValue = values.Find(m => m.Name == StringTable.Fragment4054Len8());

            bool isMove = false;

            // Regenerates first so that the move below works on up-to-date geometry.
            RevitModelHelper.Document.Regenerate();

            #region 始終端を移動
            if (change.IsSizeChanged || change.IsParamChanged)
            {
                var xyValue = values.Find(m => m.Name == StringTable.Ζ());
                var startZValue = values.Find(m => m.Name == StringTable.Fragment8474Len14());
                var endZValue = values.Find(m => m.Name == StringTable.Fragment8360Len14());

                // Old endpoints are the old XY plus the old Z offsets. For example, XY (1000,
                // 2000) with a start Z of 3000 gives (1000, 2000, 3000).
                var oldStart = ((List<DiffCommon.Vector3D>)xyValue.Args[0])[0].ToXYZ() + XYZ.BasisZ * (double)startZValue.Args[0];
                var oldEnd = ((List<DiffCommon.Vector3D>)xyValue.Args[0])[1].ToXYZ() + XYZ.BasisZ * (double)endZValue.Args[0];
                var oldPoints = new List<XYZ> { oldStart, oldEnd };

                XYZ newStart;
                XYZ newEnd;
                // New XY is taken from Value only for a size change, and new Z only for a
                // parameter change. Otherwise the old Args[0] parts are kept, so each of the four
                // combinations mixes new and old correctly.
                if (change.IsSizeChanged)
                {
                    newStart = ((List<DiffCommon.Vector3D>)xyValue.Value)[0].ToXYZ();
                    newEnd = ((List<DiffCommon.Vector3D>)xyValue.Value)[1].ToXYZ();
                }
                else
                {
                    newStart = ((List<DiffCommon.Vector3D>)xyValue.Args[0])[0].ToXYZ();
                    newEnd = ((List<DiffCommon.Vector3D>)xyValue.Args[0])[1].ToXYZ();
                }
                if (change.IsParamChanged)
                {
                    newStart = newStart + XYZ.BasisZ * (double)startZValue.Value;
                    newEnd = newEnd + XYZ.BasisZ * (double)endZValue.Value;
                }
                else
                {
                    newStart = newStart + XYZ.BasisZ * (double)startZValue.Args[0];
                    newEnd = newEnd + XYZ.BasisZ * (double)endZValue.Args[0];
                }
                var newPoints = new List<XYZ> { newStart, newEnd };
                var adjustedValue = values.Find(m => m.Name == StringTable.Η());
                // The adjusted centreline points are passed unchanged to the move and to the
                // recreation.
                var newAdjusted = (List<XYZ>)adjustedValue.Value;
                var oldAdjusted = (List<XYZ>)adjustedValue.Args[0];
                var levelValue = values.Find(m => m.Name == StringTable.Fragment8606Len20());
                // The new level index is used only when parameters changed.
                var levelIndex = change.IsParamChanged ? (int)levelValue.Value : (int)levelValue.Args[0];
                var level = RevitModelHelper.Levels[levelIndex];
                var usageValue = values.Find(m => m.Name == StringTable.ң());
                var usage = (string)usageValue.Value;
                var oldUsage = (string)usageValue.Args[0];
                // The structural flag follows the new usage only when the size changed, because
                // usage is grouped with the coordinates.
                var isStructural = (change.IsSizeChanged ? usage : oldUsage) == StringTable.LookupText154();

                bool moved;
                // A changed structural usage cannot be applied by moving, so it forces the
                // delete-and-recreate path.
                if (change.IsSizeChanged && usage != oldUsage)
                    moved = false;
                else
                    moved = MoveFamilyInstance(ref state.FamilyInstance, newPoints, oldPoints, newAdjusted, oldAdjusted);
                // When the instance was not moved in place, it is deleted with its analytical
                // member and a new framing instance is built from the same symbol. The points are
                // converted with Toft. isMove then makes the rotation and material steps below
                // reapply their values to the new element.
                if (!moved)
                {
                    var braceSymbol = state.FamilyInstance.Symbol;
                    RevitModelHelper.DeleteWithAnalytical(state.FamilyInstance);
                    state.FamilyInstance
                        = RevitModelHelper.CreateFramingWithRole(
                            braceSymbol
                            , newPoints[0].Toft()
                            , newPoints[1].Toft()
                            , newAdjusted[0].Toft()
                            , newAdjusted[1].Toft()
                            , level
                            , isStructural);
                    // コメント
                    var commentValue = values.Find(m => m.Name == StringTable.Θ());
                    // The recreated instance does not carry over the old comment, so the comment
                    // is copied from the entry's output value.
                    RevitModelHelper.SetParameterValue(state.FamilyInstance.LookupParameter(StringTable.Θ()), commentValue.ValueOutput, true, false, false);

                    isMove = true;
                }
                else if (change.IsParamChanged)
                {
                    // A brace moved in place keeps its element, so only the reference level is
                    // updated.
                    RevitModelHelper.SetParameterValue(state.FamilyInstance.get_Parameter(BuiltInParameter.INSTANCE_REFERENCE_LEVEL_PARAM), level.Id, true, false, false);
                }
            }
            #endregion
            #region 回転
            if (isMove || change.IsAdded)
            {
                var angleValue = values.Find(m => m.Name == StringTable.Ҝ());
                double angle;
                if (isMove)
                {
                    // After recreation, the new angle is used for an added member; otherwise the
                    // old angle is restored. For example, a moved brace with an old angle of 30
                    // gets 30 again rather than the default of the new instance.
                    angle = change.IsAdded ? (double)angleValue.Value : (double)angleValue.Args[0];
                }
                else
                {
                    angle = (double)angleValue.Value;
                }
                RevitModelHelper.SetParameterValue(state.FamilyInstance.get_Parameter(BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE), angle.ToRad(), true, false, false);
            }
            #endregion
            #region タイプ変換
            if (change.IsNameChanged)
            {
                var familyName = (string)familyValue.Value;
                var typeName = (string)typeValue.Value;
                // The new symbol is found by family name and type name from the new values, and
                // ChangeTypeId then swaps the instance's type.
                var newSymbol = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(familyName), typeName);
                state.FamilyInstance.ChangeTypeId(newSymbol.Id);
            }
            #endregion
            #region その他
            // Material is rewritten after a recreation or a type change, or when the registry
            // record matched by MatchesTypeName is in the added state or is linked.
            var updated = false;
            if (isMove)
            {
                updated = true;
            }else if (change.IsNameChanged)
            {
                updated = true;
            }
            else
            {
                var record = MemberRegistry.Records.Find(state.MatchesTypeName);
                if (record != null)
                {
                    if (record.State == EnumState.追加)
                        updated = true;
                    else if (record.IsLinked)
                        updated = true;
                }
            }
            if (updated)
            {
                // If no material entry exists, the null-conditional passes null as the value.
                RevitModelHelper.SetParameterValue(state.FamilyInstance.get_Parameter(StructuralMaterialParam), values.Find(m => m.Name == StringTable.Λ())?.ValueOutput, true, false, true);
            }
            #endregion
        }
        #endregion

        #region 壁として配置
        /// <summary>
        /// 壁を一括作成
        /// </summary>
        private static bool BuildAllWalls(
            FrmProgressBar progress
            )
        {
            // Walls are built only when the setting is on.
            if (AppState.Settings.IncludeWall)
            {
                // Only members flagged IsWall are built, and the progress maximum is set to their
                // count.
                var walls = FrameBuilder.Members.Where(a => a.IsWall).ToList();
                var count = walls.Count;

                progress.progressBar.Maximum = count;
                foreach ((var wall, var index) in walls.Select((v, i) => (v, i)))
                {

                    // Progress is reported 1-based, so the third of ten walls shows 3 of 10.
                    progress.AdvanceProgress(index + 1, FormatCountText(StringTable.ReadTextAt7804Length6(), index + 1, count), "", "");

                    // Opening GUIDs come from the wall table for wall members and from the other
                    // table otherwise, both indexed by the section index.
                    var openings = wall.MemberType == EnumBuzai.壁
                        ? GarroLor.JobData.WWhai[wall.SectionIndex].Open.Remove0().Select(a => a.GUID).ToList()
                        : GarroLor.JobData.XWhai[wall.SectionIndex].Open.Remove0().Select(a => a.GUID).ToList();
                    // An exception while building one wall skips to the next, so the remaining
                    // walls are still built.
                    try
                    {
                        BuildWall(
                            wall.Ends
                            , wall.Mark
                            , openings
                            , wall.Guid
                            );
                    }
                    catch (Exception)
                    {
                        continue;
                    }
                }

            }
            // Returns true whether or not walls were built.
            return true;
        }
        /// <summary>
        /// 壁を作成し、解析パネルと開口を追加
        /// </summary>
        internal static void BuildWall(
            List<FrameBuilder.MemberEnd> pts
            , string mark
            , List<string> openings
            , string comment)
        {
            // The wall is skipped when none of the grid cells in its X/Y range, starting from its
            // lowest Z grid index, are in range.
            if (!AnyCellInRange(
                pts.Min(p => p.GridIndex.Item1)
                , pts.Max(p => p.GridIndex.Item1)
                , pts.Min(p => p.GridIndex.Item2)
                , pts.Max(p => p.GridIndex.Item2)
                , pts.Min(p => p.GridIndex.Item3)
                , false))
            {
                return;

            }
            var updatedPts = pts.Select(a => a.BasePoint).ToList();
            // If no plane can be found from the base-point outline, a placement warning is logged
            // with the level id and comment, and no wall is created.
            if (!RevitModelHelper.TryGetPlaneFromOutline(
                pts.Select(a => a.BasePoint).ToList()
                , out XYZ startPt
                , out int startLevelID
                )) { LogPlacementWarning(startLevelID, comment, EnumBuzai.壁); return; }
            // Grid index 0 is left out, and ZLevels is zero-based, so grid level 1 maps to
            // ZLevels[0]. If every point has index 0, Min throws InvalidOperationException.
            var minEle = pts.Where(a => a.GridIndex.Item3 != 0).Min(p => p.GridIndex.Item3);
            var startLevel = FindLevel(FrameBuilder.Grid.ZLevels[minEle - 1].Item1);
            var maxEle = pts.Where(a => a.GridIndex.Item3 != 0).Max(p => p.GridIndex.Item3);
            var endLevel = FindLevel(FrameBuilder.Grid.ZLevels[maxEle - 1].Item1);
            // 壁の線分
            var curves = new List<Curve>();
            // Edges close the loop from the last point back to the first, so four points give 0-1,
            // 1-2, 2-3 and 3-0. Any edge that is no longer than Revit's short-curve tolerance in
            // feet is dropped.
            for (int i = 0; i < pts.Count; i++)
            {
                var pt1 = pts[i].BasePoint;
                var pt2 = i == pts.Count - 1 ? pts[0].BasePoint : pts[i + 1].BasePoint;
                if (pt1.DistanceTo(pt2).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                {
                    curves.Add(Line.CreateBound(pt1.Toft(), pt2.Toft()));
                }
            }
            // 表示部材の線分
            var curveloopDisps = new List<Curve>();
            // The same loop is built from the adjusted points, and it is used for the analytical
            // panel rather than the physical wall.
            for (int i = 0; i < pts.Count; i++)
            {
                var pt1 = pts[i].AdjustedPoint;
                var pt2 = i == pts.Count - 1 ? pts[0].AdjustedPoint : pts[i + 1].AdjustedPoint;
                if (pt1.DistanceTo(pt2).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                {
                    curveloopDisps.Add(Line.CreateBound(pt1.Toft(), pt2.Toft()));
                }
            }

            // The wall type name is built from the mark and the lowest level, just as
            // CollectWallParams builds its type entry.
            var wallType = RevitModelHelper.FindWallTypeByName(BuildLabel(mark, minEle, false, EnumOCI.no));

            RevitModelHelper.Document.Regenerate();
            // Creates a structural, profile-based wall whose profile is the base-point curves, on
            // the lowest level.
            var wall = Wall.Create(RevitModelHelper.Document, curves, wallType.Id, startLevel.Id, true);

            // CurveLoop.Create throws if the remaining edges are not contiguous.
            var curveLoopDisp = CurveLoop.Create(curveloopDisps);
            var analyticalWall = AnalyticalPanel.Create(RevitModelHelper.Document, curveLoopDisp);
            // When a panel is created, its flag parameter is set, and the panel is associated with
            // the physical wall so the two stay linked.
            if (analyticalWall != null)
            {
                var flagParam = analyticalWall.get_Parameter(AnalyticalFlagParam);
                if (flagParam != null)
                {
                    flagParam.Set(6);
                }
                var associationManager = AnalyticalToPhysicalAssociationManager.GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document);
                associationManager.AddAssociation(analyticalWall.Id, wall.Id);
            }
            // コメント
            RevitModelHelper.SetParameterValue(wall.LookupParameter(StringTable.Θ()), comment, true, false, false);

            // 位置高さ
            RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_BASE_OFFSET), updatedPts.Min(p => p.Z).Toft() - startLevel.ProjectElevation, false, false, false);

            // A wall that spans levels gets an invalid top-constraint id, which leaves it
            // unconnected, and its height is the Z span of the points. A wall on a single level is
            // instead constrained to that level with a top offset.
            if (startLevel.Id != endLevel.Id)
            {
                // 上部拘束タイプ　レベル
                RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_HEIGHT_TYPE), new ElementId(-1L), true, false, false);
                // 上部拘束　オフセット
                var height = updatedPts.Max(p => p.Z) - updatedPts.Min(p => p.Z);
                RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_USER_HEIGHT_PARAM), height, true, false, false);
            }
            else
            {
                // 上部拘束タイプ　レベル
                RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_HEIGHT_TYPE), endLevel.Id, true, false, false);
                // 上部拘束　オフセット
                RevitModelHelper.SetParameterValue(
                    wall.get_Parameter(BuiltInParameter.WALL_TOP_OFFSET)
                    , updatedPts.Max(p => p.Z).Toft() - endLevel.ProjectElevation
                    , false, false, false
                    );
            }

            // Regenerates so that the new wall's geometry exists before openings are cut into it.
            RevitModelHelper.Document.Regenerate();
            // 開口
            foreach (var guid in openings)
            {
                // Openings whose polygon cannot be found are skipped.
                var polygon = FrameBuilder.FindPolygonByGuid(guid, 2652);
                if (polygon == null) continue;

                foreach (var solid in polygon.Solids.Remove0().ToList())
                {
                    // Each opening corner is the midpoint of a pair of solid points (1 and 5, then
                    // 3 and 7), shifted by the settings offset. The solid must therefore have at
                    // least eight points.
                    var p1 = ((solid.Points[1].ToXYZ() + solid.Points[5].ToXYZ()) / 2) + AppState.Settings.Offset;
                    var p2 = ((solid.Points[3].ToXYZ() + solid.Points[7].ToXYZ()) / 2) + AppState.Settings.Offset;

                    try
                    {
                        RevitModelHelper.Document.Create.NewOpening(wall, p1.Toft(), p2.Toft());
                    }
                    catch (Exception ex)
                    {
                        // A failed opening is logged and the remaining openings are still tried.
                        CommonHelpers.LogException(ex, "");
                        continue;
                    }
                }
            }


        }
        #endregion


        #region 壁のパラメータ
        /// <summary>
        /// Builds the entries for a wall from the same points, mark, openings and comment that
        /// BuildWall uses.
        /// </summary>
        internal static List<ParamEntry> CollectWallParams(List<FrameBuilder.MemberEnd> points, string mark, List<string> openings, string comment)
        {
            var props = new List<ParamEntry>();
            // 選択するタイプ
            var level = points.Where(a => a.GridIndex.Item3 != 0).Min(p => p.GridIndex.Item3);
            var zLevel = FrameBuilder.Grid.ZLevels[level - 1];
            var paramType = DiffCommon.EnumParamType.部材の符号;
            AddEntry(props, StringTable.Fragment4054Len8(), BuildLabel(mark, level, false, EnumOCI.no), paramType, EnumKind.no, false, true, false);
            // 座標
            paramType = DiffCommon.EnumParamType.部材のXY座標;
            // Coordinates use the base points, not the adjusted points.
            AddEntry(props, StringTable.Ζ(), points.Select(a => GeometryFuncs.GeometryUtils.ToVector3D(a.BasePoint)).ToList(), paramType, EnumKind.no, false, true, false);
            // 開口部 複数用
            var openingPoints = new List<DiffCommon.Vector3D[]>();
            foreach (var guid in openings)
            {
                var polygon = FrameBuilder.FindPolygonByGuid(guid, 2652);
                if (polygon == null) continue;

                foreach (var solid in polygon.Solids.Remove0().ToList())
                {
                    // Opening corners follow the same midpoint-plus-offset rule as BuildWall, but
                    // as Vector3D values, with one two-corner array per solid.
                    var p1 = (GeometryFuncs.GeometryUtils.ToVector3D(solid.Points[1].ToXYZ()) + GeometryFuncs.GeometryUtils.ToVector3D(solid.Points[5].ToXYZ())) / 2 + GeometryFuncs.GeometryUtils.ToVector3D(AppState.Settings.Offset);
                    var p2 = (GeometryFuncs.GeometryUtils.ToVector3D(solid.Points[3].ToXYZ()) + GeometryFuncs.GeometryUtils.ToVector3D(solid.Points[7].ToXYZ())) / 2 + GeometryFuncs.GeometryUtils.ToVector3D(AppState.Settings.Offset);
                    openingPoints.Add(new DiffCommon.Vector3D[2] { p1, p2 });
                }
            }
            // This entry has a null value and is added with the XY coordinate type.
            props.Add(new ParamEntry(StringTable.ө(), null, paramType, EnumKind.no, false, false, false));
            AddEntry(props, StringTable.Ι(), openingPoints, paramType, EnumKind.no, false, false, false);
            // Stores the highest non-zero grid level, which BuildWall uses to find the end level.
            AddEntry(props, StringTable.LookupText276(), points.Where(a => a.GridIndex.Item3 != 0).Max(p => p.GridIndex.Item3), paramType, EnumKind.no, false, false, false);
            // 階
            paramType = DiffCommon.EnumParamType.部材のレベル;
            AddEntry(props, StringTable.г(), zLevel.Item1, paramType, EnumKind.no, false, true, false);
            // The grid level number itself is stored next to the level name.
            AddEntry(props, StringTable.Һ(), level, paramType, EnumKind.no, true, false, false);
            // その他
            paramType = DiffCommon.EnumParamType.部材その他;
            AddEntry(props, StringTable.Θ(), comment, paramType, EnumKind.no, true, false, false);


            return props;
        }
        #endregion
    }
}
