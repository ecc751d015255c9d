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
        internal static List<ParamEntry> BuildWallParams(Wall wall, List<XYZ> pointXYZ, List<Autodesk.Revit.DB.Opening> openings)
        {
            List<ParamEntry> ls = new List<ParamEntry>();

            var type = DiffCommon.EnumParamType.部材の符号;
            var obj = wall.Name;
            ls.Add(new ParamEntry(StringTable.Fragment4054Len8(), obj, type, EnumKind.no, false, false, true));

            AddGroupValues(ls, MappingTable.MappingsByFamily[(EnumFamily.壁, EnumMappingBuzai.壁)], wall.WallType, StringTable.MappingGroupKey(), type, EnumKind.no, false, false);
            //座標
            type = DiffCommon.EnumParamType.部材のXY座標;
            ls.Add(new ParamEntry(StringTable.XyCoordinatesKey(), pointXYZ.Select(p => new DiffCommon.Vector3D(p)).ToList(), type, EnumKind.no, false, false, true));

            ls.Add(new ParamEntry(StringTable.OutlinePointsKey(), RevitModelHelper.GetPanelOutlinePoints(wall.Id), type, EnumKind.no, true, false, false));
            var openingXYZs = new List<DiffCommon.Vector3D[]>();
            foreach (var opening in openings)
            {
                try
                {
                    // Each opening is stored as two corners of its boundary rectangle. A failing
                    // opening is logged and skipped, so this list can be shorter than the id list.
                    openingXYZs.Add(new[] { GeometryFuncs.GeometryUtils.ToVector3D(opening.BoundaryRect[0].Tomm()), GeometryFuncs.GeometryUtils.ToVector3D(opening.BoundaryRect[1].Tomm()) });
                }
                catch (Exception ex)
                {
                    CommonHelpers.LogException(ex, "");
                }
            }
            ls.Add(new ParamEntry(StringTable.OpeningCoordinatesKey(), openingXYZs, type, EnumKind.no, true, false, false));
            //開口部のID
            ls.Add(new ParamEntry(StringTable.OpeningIdsKey(), openings.Select(a => a.Id).ToList(), type, EnumKind.no, false, false, false));
            AddEntry(ls, StringTable.LookupText276(), null, type, EnumKind.no, false, false, false);

            type = DiffCommon.EnumParamType.部材のレベル;
            // The level index is taken from the wall's base constraint.
            var level_index = FindLevelIndexById(wall.get_Parameter(BuiltInParameter.WALL_BASE_CONSTRAINT).AsElementId());
            AddEntry(ls, StringTable.LevelNameKey(), MemberRegistry.Summaries[level_index].Key, type, EnumKind.no, false, true, false);
            AddEntry(ls, StringTable.LevelIndexKey(), level_index, type, EnumKind.no, true, false, false);

            type = DiffCommon.EnumParamType.部材その他;
            ls.Add(new ParamEntry(StringTable.IfcTypeKey(), RevitModelHelper.GetParameterTextByName(wall, StringTable.IfcTypeKey()), type, EnumKind.no, true, false, false));

            return ls;
        }


        //適合する場合は部材を移動
        internal static void ApplyWallData(MemberRegistry.MemberChange work)
        {
            if (!work.Elements.Any()) { return; }
            //1個めだけを考慮
            var wall = work.Elements[0];
            var data = work.Params;

            //壁タイプ
            if (work.IsNameChanged)
            {
                var wall_type = RevitModelHelper.FindWallTypeByName((string)data.Find(p => p.Name == StringTable.Fragment4054Len8()).Value);
                wall.ChangeTypeId(wall_type.Id);
            }
            // Regenerate so the type change is applied before any geometry is moved or read.
            RevitModelHelper.Document.Regenerate();
            //位置
            if (work.IsSizeChanged)
            {
                var xyz = data.Find(p => p.Name == StringTable.XyCoordinatesKey());
                var outline = data.Find(p => p.Name == StringTable.OutlinePointsKey());
                var koukai = (List<DiffCommon.Vector3D[]>)data.Find(p => p.Name == StringTable.OpeningCoordinatesKey()).Value;
                // The opening ids come from Args[0] while the coordinates come from Value. These
                // are the two sides of the stored change.
                var kinds = (List<ElementId>)data.Find(p => p.Name == StringTable.OpeningIdsKey()).Args[0];
                var newXYZs = ((List<DiffCommon.Vector3D>)xyz.Value).Select(p => p.ToXYZ()).ToList();
                var newXYZs1 = ((List<DiffCommon.Vector3D>)xyz.Args[0]).Select(p => p.ToXYZ()).ToList();
                var nXYZ = (List<XYZ>)outline.Value;
                var nXYZ1 = (List<XYZ>)outline.Args[0];

                //既存の開口部を削除
                kinds.ForEach(k => RevitModelHelper.Document.Delete(k));

                // Try to move the existing wall in place first. A false result means it could not
                // be moved, so the wall and its analytical panel are deleted and built again from
                // the new outline.
                var changed = MovePanelInstance(ref wall, newXYZs, newXYZs1, nXYZ, nXYZ1);

                if (!changed)
                {
                    //壁タイプ
                    var wallType = ((Wall)wall).WallType;
                    //階
                    var id_level = wall.get_Parameter(BuiltInParameter.WALL_BASE_CONSTRAINT).AsElementId();

                    // The outline must form a plane. If it does not, a warning is logged and the
                    // method returns before any opening is re-created, and the old wall is kept.
                    if (!RevitModelHelper.TryGetPlaneFromOutline(newXYZs1.ToList(), out _, out var result_i))
                    {
                        LogPlacementWarning(result_i, (string)data.Find(p => p.Name == StringTable.IfcTypeKey()).Value, EnumBuzai.壁);
                        return;
                    }

                    RevitModelHelper.DeleteWithAnalyticalPanel(wall);

                    var oldLevel = RevitModelHelper.Document.GetElement(id_level) as Autodesk.Revit.DB.Level;

                    var level_index0 = (int)data.Find(p => p.Name == StringTable.LevelIndexKey()).Value;
                    // The level index is one-based, so index 1 reads Levels[0]. An index of 0
                    // would go out of range.
                    var lastLevel = FindLevel(FrameBuilder.Grid.ZLevels[level_index0 - 1].Item1);

                    var lines = new List<Autodesk.Revit.DB.Curve>();
                    // This builds a closed loop, and the last point joins back to the first. Edges
                    // at or below the short-curve tolerance are dropped, because Revit cannot
                    // create lines that short. Distances are in mm and are converted to feet
                    // before the comparison.
                    for (var i = 0; i < newXYZs.Count; i++)
                    {
                        var sp = newXYZs[i];
                        var ep = (i == newXYZs.Count - 1) ? newXYZs[0] : newXYZs[i + 1];
                        if (sp.DistanceTo(ep).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                        { lines.Add(Autodesk.Revit.DB.Line.CreateBound(sp.Toft(), ep.Toft())); }
                    }
                    var XY_1s = new List<Autodesk.Revit.DB.Curve>();
                    for (var i = 0; i < nXYZ.Count; i++)
                    {
                        var sp = nXYZ[i];
                        var ep = (i == nXYZ.Count - 1) ? nXYZ[0] : nXYZ[i + 1];
                        if (sp.DistanceTo(ep).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                        { XY_1s.Add(Autodesk.Revit.DB.Line.CreateBound(sp.Toft(), ep.Toft())); }
                    }

                    wall = Wall.Create(RevitModelHelper.Document, lines, wallType.Id, oldLevel.Id, true);

                    var analiticalMode = CurveLoop.Create(XY_1s);
                    var analiticalPanel = AnalyticalPanel.Create(RevitModelHelper.Document, analiticalMode);
                    if (analiticalPanel != null)
                    {
                        var analiticalParam = analiticalPanel.get_Parameter(BuiltInParameter.ANALYTICAL_ELEMENT_STRUCTURAL_ROLE);
                        if (analiticalParam != null)
                        {
                            // The wall panel's structural role is set to 6. The floor's panel is
                            // set to 5 in CreateFloor.
                            analiticalParam.Set(6);
                        }

                        AnalyticalToPhysicalAssociationManager
                        .GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document)
                        .AddAssociation(analiticalPanel.Id, wall.Id);
                    }

                    //部材の座面の高さ
                    var top_Z = newXYZs.Select(p => p.Z).Min();
                    // The base offset is the lowest point in feet minus the level elevation. For
                    // example, a lowest Z of 3048 mm (10 ft) on a level at 10 ft gives an offset
                    // of 0.
                    RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_BASE_OFFSET),
                     top_Z.Toft() - oldLevel.ProjectElevation, false, false, false);
                    // When the top is on another level, the wall is left unconnected and its
                    // height is set to the Z range of the outline. Otherwise the top is bound to
                    // lastLevel with an offset.
                    if (oldLevel.Id != lastLevel.Id)
                    {
                        //上部拘束なし
                        RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_HEIGHT_TYPE), new ElementId(-1L), true, false, false);
                        var calc_width = newXYZs.Select(p => p.Z).Max() - newXYZs.Select(p => p.Z).Min();
                        RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_USER_HEIGHT_PARAM), calc_width, true, false, false);

                    }
                    else
                    {
                        RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_HEIGHT_TYPE), lastLevel.Id, true, false, false);
                        RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_TOP_OFFSET), newXYZs.Select(p => p.Z).Max().Toft() - lastLevel.ProjectElevation, false, false, false);

                    }

                    //符号
                    RevitModelHelper.SetParameterValue(wall.LookupParameter(StringTable.IfcTypeKey()), data.Find(p => p.Name == StringTable.IfcTypeKey()).ValueOutput, true, false, false);
                }
                // Regenerate so the moved or new wall geometry exists before openings are cut into
                // it.
                RevitModelHelper.Document.Regenerate();

                //開口作成
                foreach (var row in koukai)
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

            // A parameter change only re-targets the base level. It uses RevitModelHelper.Levels
            // and not the registry summaries.
            if (work.IsParamChanged)
            {
                var level = data.Find(p => p.Name == StringTable.LevelIndexKey());
                var levelIndex = (int)level.Value;

                var elementId = RevitModelHelper.Levels[levelIndex].Id;
                RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_BASE_CONSTRAINT), elementId, true, false, false);
            }
        }

        //配置できない部材の警告を出力
        private static void LogPlacementWarning(int ret, string valueOutput, EnumBuzai buzai)
        {
            // The member kind picks the word used in the warning. Floors and walls have their own
            // text, and any other kind uses a shared fallback.
            var valueType = buzai == EnumBuzai.床 ? StringTable.Fragment6396Len6() : buzai == EnumBuzai.壁 ? StringTable.Fragment3934Len2() : StringTable.LookupText271();

            // Only the codes -1, -2 and -3 produce a warning. Any other code is silently ignored.
            switch (ret)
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
            // Slabs are created only when the setting is on. The progress bar advances before each
            // slab, and an exception from one slab is swallowed so the rest are still tried.
            if (AppState.Settings.IncludeSlab)
            {
                var slabs = FrameBuilder.Members.Where(p => p.IsSlab).ToList();
                var count = slabs.Count;
                progress.progressBar.Maximum = count;
                foreach (var (slab, index) in slabs.Select((value, i) => (value, i)))
                {
                    progress.AdvanceProgress(index + 1, FormatCountText(StringTable.LookupText270(), index + 1, count), "", "");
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
        internal static void CreateFloor(FrameBuilder.FrameMember oneSss)
        {
            var Points = oneSss.Ends;

            FindDiffIndex(Points.Min(p => p.BasePoint.Z));
            // A slab whose grid cell range fails this check is skipped without a warning.
            if (!AnyCellInRange(Points.Min(p => p.GridIndex.Item1), Points.Max(p => p.GridIndex.Item1), Points.Min(p => p.GridIndex.Item2), Points.Max(p => p.GridIndex.Item2), Points.Min(p => p.GridIndex.Item3), true))
            {
                return;
            }
            if (!RevitModelHelper.TryGetPlaneFromOutline(Points.Select(p => p.BasePoint).ToList(), out var sss_XYZ_Z, out var result_i))
            {
                LogPlacementWarning(result_i, oneSss.Guid, EnumBuzai.床);
                return;
            }
            var TOTAL = Points.Count;
            //レベル
            var min_index = Points.Min(p => p.GridIndex.Item3);
            var Level = FindLevel(FrameBuilder.Grid.ZLevels[min_index - 1].Item1);
            var min_Z = Points.Min(p => p.BasePoint.Z);

            //傾きの有無
            var flg = sss_XYZ_Z.CrossProduct(XYZ.BasisZ).GetLength() > 0.001;

            var lines = new List<Autodesk.Revit.DB.Curve>();
            foreach (var (point, i) in Points.Select((value, i) => (value.BasePoint, i)))
            {
                var sp = point;

                var ep = (i == TOTAL - 1) ? Points[0].BasePoint : Points[i + 1].BasePoint;
                if (flg)
                {
                    // A sloped slab's boundary is flattened to the lowest Z. The slope is applied
                    // afterwards through the slope line and angle.
                    sp = new XYZ(sp.X, sp.Y, min_Z);
                    ep = new XYZ(ep.X, ep.Y, min_Z);
                }
                if (sp.DistanceTo(ep).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                { lines.Add(Autodesk.Revit.DB.Line.CreateBound(sp.Toft(), ep.Toft())); }
            }

            var curveLoops = new List<CurveLoop>() { CurveLoop.Create(lines) };
            var XY_1s = new List<Autodesk.Revit.DB.Curve>();
            foreach (var (point, i) in Points.Select((value, i) => (value.AdjustedPoint, i)))
            {
                var sp = point;
                var ep = (i == TOTAL - 1) ? Points[0].AdjustedPoint : Points[i + 1].AdjustedPoint;
                if (sp.DistanceTo(ep).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                { XY_1s.Add(Autodesk.Revit.DB.Line.CreateBound(sp.Toft(), ep.Toft())); }
            }
            var analiticalMode = CurveLoop.Create(XY_1s);
            var isCreateYaneIta = false;
            var dai = RevitModelHelper.FindFloorTypeByName(BuildLabel(oneSss.Mark, min_index, isCreateYaneIta, EnumOCI.no));
            Autodesk.Revit.DB.Floor newFloor = null;
            RevitModelHelper.Document.Regenerate();
            //傾いているスラブ対応
            if (flg)
            {
                // normX is the horizontal axis the slab tilts about. normWork runs in the slab
                // plane across that axis, and twoDirWorkNorm is its horizontal projection. The
                // angle between the two is the slope.
                var normX = XYZ.BasisZ.CrossProduct(sss_XYZ_Z).Normalize();
                //回転の向きも計算
                var normWork = sss_XYZ_Z.CrossProduct(normX).Normalize();
                var twoDirWorkNorm = new XYZ(normWork.X, normWork.Y, 0).Normalize();

                // The slope line starts at the lowest corner. Matching on exact equality works
                // because min_Z was taken from these same values.
                var p0 = Points.Find(p => p.BasePoint.Z == min_Z).BasePoint.Toft();
                var line = Autodesk.Revit.DB.Line.CreateBound(p0, p0 + twoDirWorkNorm);

                //回転角度
                var angle = normWork.AngleTo(twoDirWorkNorm);
                //回転の向きに応じ
                if (normWork.Z < 0d)
                {
                    angle = -angle;
                }
                newFloor = Autodesk.Revit.DB.Floor.Create(RevitModelHelper.Document, curveLoops, dai.Id, Level.Id, true, line, angle);

            }
            else
            {
                newFloor = Autodesk.Revit.DB.Floor.Create(RevitModelHelper.Document, curveLoops, dai.Id, Level.Id, true, null, 0);
            }

            var analiticalPanel = AnalyticalPanel.Create(RevitModelHelper.Document, analiticalMode);
            if (analiticalPanel != null)
            {
                var analiticalParam = analiticalPanel.get_Parameter(BuiltInParameter.ANALYTICAL_ELEMENT_STRUCTURAL_ROLE);
                if (analiticalParam != null)
                {
                    analiticalParam.Set(5);
                }
                AnalyticalToPhysicalAssociationManager
                .GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document)
                .AddAssociation(analiticalPanel.Id, newFloor.Id);
            }
            //符号
            RevitModelHelper.SetParameterValue(newFloor.LookupParameter(StringTable.IfcTypeKey()), oneSss.Guid, true, false, false);


            // The height offset is the lowest corner in feet minus the level elevation, the same
            // as the wall base offset.
            var top_Z = Points.Min(p => p.BasePoint.Z).Toft() - Level.ProjectElevation;
            //部材の座面の高さ
            RevitModelHelper.SetParameterValue(newFloor.get_Parameter(BuiltInParameter.FLOOR_HEIGHTABOVELEVEL_PARAM), top_Z, false, false, false);

        }

        //床のパラメータを作成
        internal static List<ParamEntry> BuildFloorParams(List<FrameBuilder.MemberEnd> SCodeZahyos, string Kigo, string comment, GarroLor.FileFormat.SSSSTAxStructure jState)
        {
            List<ParamEntry> ls = new List<ParamEntry>();

            // The plane result code is not checked here. Only the normal is used, to compute the
            // tilt flag.
            RevitModelHelper.TryGetPlaneFromOutline(SCodeZahyos.Select(a => a.BasePoint).ToList(), out var sss_XYZ, out var result);

            var elementY = SCodeZahyos.Min(p => p.GridIndex.Item3);
            // Cell.Item3 is one-based, so the lowest cell index selects Levels[index - 1].
            var tup = FrameBuilder.Grid.ZLevels[elementY - 1];

            var level_index = FindLevelIndexByName(tup.Item1);

            var type = DiffCommon.EnumParamType.部材の符号;
            var isCreateYaneIta = false;
            AddEntry(ls, StringTable.Fragment4054Len8(), BuildLabel(Kigo, elementY, isCreateYaneIta, EnumOCI.no), type, EnumKind.no, false, true, false);
            AddEntry(ls, StringTable.MemberNameKey(), jState.Fugo, type, EnumKind.no, true, false, false);


            //座標
            type = DiffCommon.EnumParamType.部材のXY座標;

            //傾きの有無
            var flg = sss_XYZ.CrossProduct(XYZ.BasisZ).GetLength() > 0.001;
            var list = SCodeZahyos.Select(a => a.BasePoint).ToList();
            AddEntry(ls, StringTable.XyCoordinatesKey(), list.Select(p => new DiffCommon.Vector3D(p)).ToList(), type, EnumKind.no, false, true, false);
            AddEntry(ls, StringTable.LookupText269(), flg, type, EnumKind.no, true, false, false);

            type = DiffCommon.EnumParamType.部材のレベル;
            //階名
            if (!AppState.IsAzs)
            {
                AddEntry(ls, StringTable.LevelNameKey(), tup.Item1, type, EnumKind.no, false, true, false);
                AddEntry(ls, StringTable.LevelIndexKey(), level_index, type, EnumKind.no, true, false, false);

            }
            else
            {
                AddEntry(ls, StringTable.LevelNameKey(), tup.Item1, type, EnumKind.no, false, false, false);
                AddEntry(ls, StringTable.LevelIndexKey(), level_index, type, EnumKind.no, false, false, false);
            }

            //コメント
            type = DiffCommon.EnumParamType.部材その他;
            AddEntry(ls, StringTable.IfcTypeKey(), comment, type, EnumKind.no, true, false, false);

            return ls;
        }

        #endregion

        #region GetList
        //直線上の点を除く
        internal static List<XYZ> DistinctNodeIds(List<XYZ> xyzs)
        {
            var result = new List<XYZ>();

            // Three or fewer points are returned as the same list without filtering, because a
            // triangle has no collinear point to drop.
            if (xyzs.Count <= 3)
            {
                return xyzs;
            }

            // Neighbours wrap around the ends. A point is kept only where the direction changes
            // beyond the 0.035 limit. For example, a square with an extra midpoint on one edge
            // loses that midpoint and keeps its four corners.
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
