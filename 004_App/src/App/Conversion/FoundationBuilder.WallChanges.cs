/*
 * Converts walls and slabs between the Revit model and lists of ParamEntry that the diff works on,
 * and writes detected changes back into the model. BuildWallParams and BuildFloorParams record
 * each member's values under StringTable keys. ApplyWallData later finds those same keys again by
 * name, so the keys and the stored value types on both sides must stay in step. ApplyWallData also
 * reads the earlier value from Args[0]. PlaceFloorsWithProgress passes every slab member to
 * CreateFloor, which builds the physical floor and its associated analytical panel. All of these
 * methods share RevitModelHelper.Document, FrameBuilder.Grid.ZLevels and the level lists, and they
 * index those lists with level numbers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using App.Project;
using DalraVik;

namespace App.Conversion
{

    internal partial class FoundationBuilder
    {
        #region 部材の作成

        //壁を作成
        internal static List<ParamEntry> BuildWallParams(Wall wall, List<XYZ> points, List<Autodesk.Revit.DB.Opening> openings)
        {
            // Entries are added in groups, and each group's paramType is set once before the group
            // and reused by every entry in it.
            List<ParamEntry> entries = new List<ParamEntry>();

            var paramType = DiffCommon.EnumParamType.部材の符号;
            var obj = wall.Name;
            // The wall's name goes under the same key that ApplyWallData reads back as the wall
            // type name when IsNameChanged is set.
            entries.Add(new ParamEntry(StringTable.Fragment4054Len8(), obj, paramType, EnumKind.no, false, false, true));

            AddGroupValues(entries, MappingTable.MappingsByFamily[(EnumFamily.壁, EnumMappingBuzai.壁)], wall.WallType, StringTable.MappingGroupKey(), paramType, EnumKind.no, false, false);
            //座標
            paramType = DiffCommon.EnumParamType.部材のXY座標;
            // Points are stored as DiffCommon.Vector3D. ApplyWallData casts both Value and Args[0]
            // of this entry to List<DiffCommon.Vector3D> and converts them back with ToXYZ.
            entries.Add(new ParamEntry(StringTable.XyCoordinatesKey(), points.Select(p => new DiffCommon.Vector3D(p)).ToList(), paramType, EnumKind.no, false, false, true));

            // ApplyWallData casts both Value and Args[0] of this entry to List<XYZ>, so whatever
            // is stored here has to keep that type.
            entries.Add(new ParamEntry(StringTable.OutlinePointsKey(), RevitModelHelper.GetPanelOutlinePoints(wall.Id), paramType, EnumKind.no, true, false, false));
            // Each opening is kept as a two-element array holding the two corners of its
            // BoundaryRect, converted with Tomm, ready to be passed back to NewOpening.
            var openingXYZs = new List<DiffCommon.Vector3D[]>();
            foreach (var opening in openings)
            {
                // An opening whose corners cannot be read is logged and skipped, so openingXYZs
                // can be shorter than openings and the two lists need not line up by index.
                try
                {
                    openingXYZs.Add(new[] { GeometryFuncs.GeometryUtils.ToVector3D(opening.BoundaryRect[0].Tomm()), GeometryFuncs.GeometryUtils.ToVector3D(opening.BoundaryRect[1].Tomm()) });
                }
                catch (Exception ex)
                {
                    CommonHelpers.LogException(ex, "");
                }
            }
            entries.Add(new ParamEntry(StringTable.OpeningCoordinatesKey(), openingXYZs, paramType, EnumKind.no, true, false, false));
            //開口部のID
            entries.Add(new ParamEntry(StringTable.OpeningIdsKey(), openings.Select(a => a.Id).ToList(), paramType, EnumKind.no, false, false, false));
            // Adds an entry with a null value under LookupText276 to the coordinate group.
            AddEntry(entries, StringTable.LookupText276(), null, paramType, EnumKind.no, false, false, false);

            paramType = DiffCommon.EnumParamType.部材のレベル;
            // The index found from the base constraint's element id is used directly to index
            // MemberRegistry.Summaries, so it must fall inside that list.
            var levelIndex = FindLevelIndexById(wall.get_Parameter(BuiltInParameter.WALL_BASE_CONSTRAINT).AsElementId());
            AddEntry(entries, StringTable.LevelNameKey(), MemberRegistry.Summaries[levelIndex].Key, paramType, EnumKind.no, false, true, false);
            // ApplyWallData reads this entry in two ways: as an index into RevitModelHelper.Levels
            // when parameters change, and as a 1-based index into ZLevels (index minus 1) when it
            // rebuilds the wall.
            AddEntry(entries, StringTable.LevelIndexKey(), levelIndex, paramType, EnumKind.no, true, false, false);

            paramType = DiffCommon.EnumParamType.部材その他;
            // ApplyWallData casts this Value to string for placement warnings and writes its
            // ValueOutput back as the mark on a rebuilt wall.
            entries.Add(new ParamEntry(StringTable.IfcTypeKey(), RevitModelHelper.GetParameterTextByName(wall, StringTable.IfcTypeKey()), paramType, EnumKind.no, true, false, false));

            return entries;
        }


        //適合する場合は部材を移動
        internal static void ApplyWallData(MemberRegistry.MemberChange change)
        {
            // A change with no elements does nothing, and only the first element is acted on.
            if (!change.Elements.Any()) { return; }
            //1個めだけを考慮
            var wall = change.Elements[0];
            // Each values.Find below expects its key to be present, because List.Find returns null
            // when nothing matches and reading Value or Args from null throws.
            var values = change.Params;

            //壁タイプ
            if (change.IsNameChanged)
            {
                // The new type is looked up by the name stored under the name key. The wall is
                // then switched to that type's Id.
                var newWallType = RevitModelHelper.FindWallTypeByName((string)values.Find(p => p.Name == StringTable.Fragment4054Len8()).Value);
                wall.ChangeTypeId(newWallType.Id);
            }
            // Regenerates so the later steps work on the model with any type change already
            // applied.
            RevitModelHelper.Document.Regenerate();
            //位置
            if (change.IsSizeChanged)
            {
                var xyz = values.Find(p => p.Name == StringTable.XyCoordinatesKey());
                var outline = values.Find(p => p.Name == StringTable.OutlinePointsKey());
                var openings = (List<DiffCommon.Vector3D[]>)values.Find(p => p.Name == StringTable.OpeningCoordinatesKey()).Value;
                // These are the ids recorded when the parameters were built. The openings are
                // deleted before the move and re-created afterwards from the stored corner pairs.
                var openingIds = (List<ElementId>)values.Find(p => p.Name == StringTable.OpeningIdsKey()).Args[0];
                var newPoints = ((List<DiffCommon.Vector3D>)xyz.Value).Select(p => p.ToXYZ()).ToList();
                var oldPoints = ((List<DiffCommon.Vector3D>)xyz.Args[0]).Select(p => p.ToXYZ()).ToList();
                var newOutline = (List<XYZ>)outline.Value;
                var oldOutline = (List<XYZ>)outline.Args[0];

                //既存の開口部を削除
                openingIds.ForEach(k => RevitModelHelper.Document.Delete(k));

                // The wall is passed by ref, so every later step uses whatever element
                // MovePanelInstance leaves in it. When it returns false, the wall is rebuilt
                // below.
                var changed = MovePanelInstance(ref wall, newPoints, oldPoints, newOutline, oldOutline);

                // Type and base level are captured first, because the old wall is deleted before
                // the new one is created.
                if (!changed)
                {
                    //壁タイプ
                    var wallType = ((Wall)wall).WallType;
                    //階
                    var baseLevelId = wall.get_Parameter(BuiltInParameter.WALL_BASE_CONSTRAINT).AsElementId();

                    // The outline must form a plane. If it does not, a warning is logged and the
                    // method returns before any opening is re-created, and the old wall is kept.
                    if (!RevitModelHelper.TryGetPlaneFromOutline(oldPoints.ToList(), out _, out var planeResult))
                    {
                        LogPlacementWarning(planeResult, (string)values.Find(p => p.Name == StringTable.IfcTypeKey()).Value, EnumBuzai.壁);
                        return;
                    }

                    // Removes the old wall together with its analytical panel. This happens only
                    // after the plane check has passed.
                    RevitModelHelper.DeleteWithAnalyticalPanel(wall);

                    var oldLevel = RevitModelHelper.Document.GetElement(baseLevelId) as Autodesk.Revit.DB.Level;

                    // The stored index is 1-based into ZLevels. For example, a value of 3 reads
                    // ZLevels[2], and that entry's Item1 names the top level passed to FindLevel.
                    var topLevelIndex = (int)values.Find(p => p.Name == StringTable.LevelIndexKey()).Value;
                    var lastLevel = FindLevel(FrameBuilder.Grid.ZLevels[topLevelIndex - 1].Item1);

                    var lines = new List<Autodesk.Revit.DB.Curve>();
                    // Closes the polygon by joining the last point back to the first. With four
                    // points the edges are 0-1, 1-2, 2-3 and 3-0. Any edge no longer than the
                    // application's ShortCurveTolerance, measured in feet, is dropped so
                    // Line.CreateBound is never given a too-short segment.
                    for (var i = 0; i < newPoints.Count; i++)
                    {
                        var sp = newPoints[i];
                        var ep = (i == newPoints.Count - 1) ? newPoints[0] : newPoints[i + 1];
                        if (sp.DistanceTo(ep).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                        { lines.Add(Autodesk.Revit.DB.Line.CreateBound(sp.Toft(), ep.Toft())); }
                    }
                    var analyticalCurves = new List<Autodesk.Revit.DB.Curve>();
                    // Builds the analytical outline the same way as the wall lines, closing the
                    // loop and dropping short edges.
                    for (var i = 0; i < newOutline.Count; i++)
                    {
                        var sp = newOutline[i];
                        var ep = (i == newOutline.Count - 1) ? newOutline[0] : newOutline[i + 1];
                        if (sp.DistanceTo(ep).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                        { analyticalCurves.Add(Autodesk.Revit.DB.Line.CreateBound(sp.Toft(), ep.Toft())); }
                    }

                    // The new wall is created as structural on the old base level, from the kept
                    // lines and with the old wall type.
                    wall = Wall.Create(RevitModelHelper.Document, lines, wallType.Id, oldLevel.Id, true);

                    // The analytical panel is built from the outline loop. It is associated with
                    // the new wall only when creation returns a panel.
                    var analyticalLoop = CurveLoop.Create(analyticalCurves);
                    var analyticalPanel = AnalyticalPanel.Create(RevitModelHelper.Document, analyticalLoop);
                    if (analyticalPanel != null)
                    {
                        // The structural role is written only when the panel exposes that
                        // parameter.
                        var roleParam = analyticalPanel.get_Parameter(BuiltInParameter.ANALYTICAL_ELEMENT_STRUCTURAL_ROLE);
                        if (roleParam != null)
                        {
                            roleParam.Set(6);
                        }

                        AnalyticalToPhysicalAssociationManager
                        .GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document)
                        .AddAssociation(analyticalPanel.Id, wall.Id);
                    }

                    //部材の座面の高さ
                    var minZ = newPoints.Select(p => p.Z).Min();
                    // The base offset is the lowest point's Z converted to feet, minus the level's
                    // ProjectElevation. For example, 10.0 ft against a level at 8.0 ft gives an
                    // offset of 2.0.
                    RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_BASE_OFFSET),
                     minZ.Toft() - oldLevel.ProjectElevation, false, false, false);
                    // When the top level differs from the base level, the wall is left without a
                    // top constraint and given a height equal to the Z span of its points.
                    // Otherwise it is tied to the top level.
                    if (oldLevel.Id != lastLevel.Id)
                    {
                        //上部拘束なし
                        RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_HEIGHT_TYPE), new ElementId(-1L), true, false, false);
                        var height = newPoints.Select(p => p.Z).Max() - newPoints.Select(p => p.Z).Min();
                        RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_USER_HEIGHT_PARAM), height, true, false, false);

                    }
                    else
                    {
                        // The top offset is the highest Z converted to feet, minus the top level's
                        // ProjectElevation.
                        RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_HEIGHT_TYPE), lastLevel.Id, true, false, false);
                        RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_TOP_OFFSET), newPoints.Select(p => p.Z).Max().Toft() - lastLevel.ProjectElevation, false, false, false);

                    }

                    //符号
                    RevitModelHelper.SetParameterValue(wall.LookupParameter(StringTable.IfcTypeKey()), values.Find(p => p.Name == StringTable.IfcTypeKey()).ValueOutput, true, false, false);
                }
                // Regenerates so NewOpening works against the wall as it now stands, whether it
                // was moved or rebuilt.
                RevitModelHelper.Document.Regenerate();

                //開口作成
                foreach (var row in openings)
                {
                    var sp = row[0];
                    var ep = row[1];

                    try
                    {
                        RevitModelHelper.Document.Create.NewOpening((Wall)wall, sp.ToXYZ().Toft(), ep.ToXYZ().Toft());
                    }
                    catch (Exception ex)
                    {
                        CommonHelpers.LogException(ex, "");
                    }
                }
            }

            // Points the wall's base constraint at RevitModelHelper.Levels[levelIndex]. The early
            // return in the plane check above skips this step.
            if (change.IsParamChanged)
            {
                var level = values.Find(p => p.Name == StringTable.LevelIndexKey());
                var levelIndex = (int)level.Value;

                var elementId = RevitModelHelper.Levels[levelIndex].Id;
                RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_BASE_CONSTRAINT), elementId, true, false, false);
            }
        }

        //配置できない部材の警告を出力
        private static void LogPlacementWarning(int result, string valueOutput, EnumBuzai buzai)
        {
            // Picks the member word for the message: one string for floors, one for walls, and a
            // third for anything else.
            var valueType = buzai == EnumBuzai.床 ? StringTable.Fragment6396Len6() : buzai == EnumBuzai.壁 ? StringTable.Fragment3934Len2() : StringTable.LookupText271();

            // Result codes -1, -2 and -3 from the plane check each select a different message
            // prefix. Any other value logs nothing.
            switch (result)
            {
                case -1:
                    LogBuilder.AddEntry(EnumLogType.警告, $"{StringTable.LookupText272()}{valueType}{StringTable.LookupText273()}", valueOutput, "");
                    break;
                case -2:
                    LogBuilder.AddEntry(EnumLogType.警告, $"{StringTable.LookupText274()}{valueType}{StringTable.LookupText273()}", valueOutput, "");
                    break;
                case -3:
                    LogBuilder.AddEntry(EnumLogType.警告, $"{StringTable.LookupText275()}{valueType}{StringTable.LookupText273()}", valueOutput, "");
                    break;
            }
        }

        //床を作成
        private static bool PlaceFloorsWithProgress(FrmProgressBar progress)
        {
            // When slabs are excluded, nothing is created and the method still returns true, as it
            // does on every path.
            if (AppState.Settings.IncludeSlab)
            {
                var slabs = FrameBuilder.Members.Where(p => p.IsSlab).ToList();
                var count = slabs.Count;
                // The bar's maximum is the slab count and each step reports index + 1, so the last
                // slab brings the bar to its maximum.
                progress.progressBar.Maximum = count;
                foreach (var (slab, index) in slabs.Select((value, i) => (value, i)))
                {
                    progress.AdvanceProgress(index + 1, FormatCountText(StringTable.LookupText270(), index + 1, count), "", "");
                    // An exception from one slab is discarded so the loop goes on with the next
                    // slab.
                    try
                    {
                        CreateFloor(slab);
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            return true;
        }

        //各スラブ作成
        internal static void CreateFloor(FrameBuilder.FrameMember slab)
        {
            var ends = slab.Ends;

            FindDiffIndex(ends.Min(p => p.BasePoint.Z));
            // The slab is skipped unless AnyCellInRange holds for the box of its ends' grid
            // indices, taken at the lowest Z index.
            if (!AnyCellInRange(ends.Min(p => p.GridIndex.Item1), ends.Max(p => p.GridIndex.Item1), ends.Min(p => p.GridIndex.Item2), ends.Max(p => p.GridIndex.Item2), ends.Min(p => p.GridIndex.Item3), true))
            {
                return;
            }
            // If the ends do not form a plane, the result code is logged against the slab's Guid
            // and no floor is made. On success, the normal decides the slope.
            if (!RevitModelHelper.TryGetPlaneFromOutline(ends.Select(p => p.BasePoint).ToList(), out var normal, out var planeResult))
            {
                LogPlacementWarning(planeResult, slab.Guid, EnumBuzai.床);
                return;
            }
            var count = ends.Count;
            //レベル
            var levelIndex = ends.Min(p => p.GridIndex.Item3);
            // The lowest Z grid index among the ends is 1-based into ZLevels.
            var level = FindLevel(FrameBuilder.Grid.ZLevels[levelIndex - 1].Item1);
            var minZ = ends.Min(p => p.BasePoint.Z);

            //傾きの有無
            var isSloped = normal.CrossProduct(XYZ.BasisZ).GetLength() > 0.001;

            var lines = new List<Autodesk.Revit.DB.Curve>();
            foreach (var (point, i) in ends.Select((value, i) => (value.BasePoint, i)))
            {
                var sp = point;

                var ep = (i == count - 1) ? ends[0].BasePoint : ends[i + 1].BasePoint;
                // For a sloped slab the boundary is flattened to minZ, because the slope itself is
                // applied through Floor.Create's slope arrow and angle.
                if (isSloped)
                {
                    sp = new XYZ(sp.X, sp.Y, minZ);
                    ep = new XYZ(ep.X, ep.Y, minZ);
                }
                if (sp.DistanceTo(ep).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                { lines.Add(Autodesk.Revit.DB.Line.CreateBound(sp.Toft(), ep.Toft())); }
            }

            var curveLoops = new List<CurveLoop>() { CurveLoop.Create(lines) };
            var analyticalCurves = new List<Autodesk.Revit.DB.Curve>();
            // The analytical loop uses AdjustedPoint and is not flattened, so it keeps the real
            // slope.
            foreach (var (point, i) in ends.Select((value, i) => (value.AdjustedPoint, i)))
            {
                var sp = point;
                var ep = (i == count - 1) ? ends[0].AdjustedPoint : ends[i + 1].AdjustedPoint;
                if (sp.DistanceTo(ep).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                { analyticalCurves.Add(Autodesk.Revit.DB.Line.CreateBound(sp.Toft(), ep.Toft())); }
            }
            var analyticalLoop = CurveLoop.Create(analyticalCurves);
            var isCreateYaneIta = false;
            // The label is built with the same arguments as in BuildFloorParams, so the floor type
            // name matches the label recorded for the diff.
            var floorType = RevitModelHelper.FindFloorTypeByName(BuildLabel(slab.Mark, levelIndex, isCreateYaneIta, EnumOCI.no));
            Autodesk.Revit.DB.Floor newFloor = null;
            RevitModelHelper.Document.Regenerate();
            //傾いているスラブ対応
            if (isSloped)
            {
                // normX is the horizontal direction lying in the slab plane. normWork is the
                // in-plane direction at right angles to it, which is the line of steepest slope.
                // For example, normal (0,0.6,0.8) gives normX (-1,0,0) and normWork (0,-0.8,0.6).
                var normX = XYZ.BasisZ.CrossProduct(normal).Normalize();
                //回転の向きも計算
                var normWork = normal.CrossProduct(normX).Normalize();
                // Projecting (0,-0.8,0.6) onto the plane gives (0,-1,0). The angle between that
                // and normWork is about 36.87 degrees, because its cosine is 0.8.
                var twoDirWorkNorm = new XYZ(normWork.X, normWork.Y, 0).Normalize();

                // The slope line starts at the lowest corner. Matching on exact equality works
                // because minZ was taken from these same values.
                var p0 = ends.Find(p => p.BasePoint.Z == minZ).BasePoint.Toft();
                var line = Autodesk.Revit.DB.Line.CreateBound(p0, p0 + twoDirWorkNorm);

                //回転角度
                var angle = normWork.AngleTo(twoDirWorkNorm);
                //回転の向きに応じ
                if (normWork.Z < 0d)
                {
                    angle = -angle;
                }
                // The slope arrow runs one unit from the lowest corner along the horizontal
                // steepest direction, and the slope angle is applied along it.
                newFloor = Autodesk.Revit.DB.Floor.Create(RevitModelHelper.Document, curveLoops, floorType.Id, level.Id, true, line, angle);

            }
            else
            {
                newFloor = Autodesk.Revit.DB.Floor.Create(RevitModelHelper.Document, curveLoops, floorType.Id, level.Id, true, null, 0);
            }

            var analyticalPanel = AnalyticalPanel.Create(RevitModelHelper.Document, analyticalLoop);
            if (analyticalPanel != null)
            {
                var roleParam = analyticalPanel.get_Parameter(BuiltInParameter.ANALYTICAL_ELEMENT_STRUCTURAL_ROLE);
                if (roleParam != null)
                {
                    roleParam.Set(5);
                }
                AnalyticalToPhysicalAssociationManager
                .GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document)
                .AddAssociation(analyticalPanel.Id, newFloor.Id);
            }
            //符号
            RevitModelHelper.SetParameterValue(newFloor.LookupParameter(StringTable.IfcTypeKey()), slab.Guid, true, false, false);


            // The height offset is relative to the level's elevation. For a sloped slab this
            // places the flattened boundary at the lowest corner.
            var heightOffset = ends.Min(p => p.BasePoint.Z).Toft() - level.ProjectElevation;
            //部材の座面の高さ
            RevitModelHelper.SetParameterValue(newFloor.get_Parameter(BuiltInParameter.FLOOR_HEIGHTABOVELEVEL_PARAM), heightOffset, false, false, false);

        }

        //床のパラメータを作成
        internal static List<ParamEntry> BuildFloorParams(List<FrameBuilder.MemberEnd> ends, string mark, string comment, GarroLor.FileFormat.SSSSTAxStructure section)
        {
            List<ParamEntry> entries = new List<ParamEntry>();

            // Uses the same plane fit as CreateFloor, so the recorded slope flag agrees with how
            // the floor is created.
            RevitModelHelper.TryGetPlaneFromOutline(ends.Select(a => a.BasePoint).ToList(), out var normal, out var result);

            var levelIndex = ends.Min(p => p.GridIndex.Item3);
            // The lowest Z grid index is 1-based into ZLevels, matching CreateFloor.
            var zLevel = FrameBuilder.Grid.ZLevels[levelIndex - 1];

            var levelSummaryIndex = FindLevelIndexByName(zLevel.Item1);

            var paramType = DiffCommon.EnumParamType.部材の符号;
            var isCreateYaneIta = false;
            AddEntry(entries, StringTable.Fragment4054Len8(), BuildLabel(mark, levelIndex, isCreateYaneIta, EnumOCI.no), paramType, EnumKind.no, false, true, false);
            AddEntry(entries, StringTable.MemberNameKey(), section.Fugo, paramType, EnumKind.no, true, false, false);


            //座標
            paramType = DiffCommon.EnumParamType.部材のXY座標;

            //傾きの有無
            var isSloped = normal.CrossProduct(XYZ.BasisZ).GetLength() > 0.001;
            var points = ends.Select(a => a.BasePoint).ToList();
            AddEntry(entries, StringTable.XyCoordinatesKey(), points.Select(p => new DiffCommon.Vector3D(p)).ToList(), paramType, EnumKind.no, false, true, false);
            AddEntry(entries, StringTable.LookupText269(), isSloped, paramType, EnumKind.no, true, false, false);

            paramType = DiffCommon.EnumParamType.部材のレベル;
            //階名
            if (!AppState.IsAzs)
            {
                AddEntry(entries, StringTable.LevelNameKey(), zLevel.Item1, paramType, EnumKind.no, false, true, false);
                AddEntry(entries, StringTable.LevelIndexKey(), levelSummaryIndex, paramType, EnumKind.no, true, false, false);

            }
            else
            {
                AddEntry(entries, StringTable.LevelNameKey(), zLevel.Item1, paramType, EnumKind.no, false, false, false);
                AddEntry(entries, StringTable.LevelIndexKey(), levelSummaryIndex, paramType, EnumKind.no, false, false, false);
            }

            //コメント
            paramType = DiffCommon.EnumParamType.部材その他;
            AddEntry(entries, StringTable.IfcTypeKey(), comment, paramType, EnumKind.no, true, false, false);

            return entries;
        }

        #endregion

        #region GetList
        //直線上の点を除く
        internal static List<XYZ> RemoveCollinearPoints(List<XYZ> xyzs)
        {
            // With three points or fewer, the input list itself is returned, not a copy.
            var result = new List<XYZ>();

            if (xyzs.Count <= 3)
            {
                return xyzs;
            }

            // Neighbours wrap around, so the first point is compared with the last. A point is
            // kept only when its incoming and outgoing directions are not parallel within 0.035 by
            // GeometryUtils.IsParallel. For example, with (0,0),(5,0),(10,0),(10,10),(0,10), the
            // point (5,0) has both directions equal to (1,0) and is dropped, leaving the four
            // corners.
            for (int i = 0; i < xyzs.Count; i++)
            {
                //前後の点を求める
                var previous = (i == 0) ? xyzs.Last() : xyzs[i - 1];
                var next = (i == xyzs.Count - 1) ? xyzs.First() : xyzs[i + 1];
                //ベクトル差
                var vec1 = (xyzs[i] - previous).Normalize();
                var vec2 = (next - xyzs[i]).Normalize();

                var limit = 0.035;

                if (!GeometryUtils.IsParallel(vec1, vec2, limit))
                {
                    result.Add(xyzs[i]);
                }
            }
            return result;
        }
        #endregion

    }

}
