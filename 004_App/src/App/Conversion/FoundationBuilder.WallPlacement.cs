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
            FamilyInstance family
            , EnumFamily VALDANIAFamily
            , List<XYZ> points
        )
        {
            List<ParamEntry> props = new List<ParamEntry>();
            var famBraceFtMapping = MappingTable.MappingsByFamily[(VALDANIAFamily, EnumMappingBuzai.ブレース)];
            var data = DiffCommon.EnumParamType.部材の符号;
            props.Add(new ParamEntry(StringTable.ҝ(), family.Symbol.FamilyName, data, EnumKind.no, false, false, true));
            // Under this mode the type name is read from a named parameter and falls back to the
            // symbol name when blank.
            if (AppState.IsAzs)
            {
                string name = RevitModelHelper.GetParameterTextByName(family, StringTable.ReadTextAt8760Length14());
                if (name.Trim() == "") name = family.Symbol.Name;
                props.Add(new ParamEntry(StringTable.Fragment4054Len8(), name, data, EnumKind.no, false, false, true));
            }
            else
            {
                props.Add(new ParamEntry(StringTable.Fragment4054Len8(), family.Symbol.Name, data, EnumKind.no, false, false, true));
            }
            AddGroupValues(props, famBraceFtMapping, family.Symbol, StringTable.Έ(), data, EnumKind.no, false, false);

            data = DiffCommon.EnumParamType.部材のXY座標;
            // 座標
            props.Add(new ParamEntry(StringTable.Ζ(), new List<DiffCommon.Vector3D> { GeometryFuncs.GeometryUtils.ToVector3D(points[0].ToXY()), GeometryFuncs.GeometryUtils.ToVector3D(points[1].ToXY()) }, data, EnumKind.no, false, false, true));

            // 中心線表示
            props.Add(new ParamEntry(StringTable.Η(), RevitModelHelper.GetMemberEndpoints(family), data, EnumKind.no, true, false, false));
            // 構造と非構造
            bool isStructure = family.StructuralUsage == StructuralInstanceUsage.Brace;
            props.Add(new ParamEntry(StringTable.ң(), isStructure ? StringTable.LookupText154() : StringTable.Б(), data, EnumKind.no, false, false, false));

            // 入力レベル
            data = DiffCommon.EnumParamType.部材のレベル;
            // The input level is editable only outside that mode.
            bool enabledTopLevel = !AppState.IsAzs;
            // FindLevelIndexById gives an index into MemberRegistry.Summaries that is also stored
            // so the update can look up RevitModelHelper.Levels.
            int levelID = FindLevelIndexById(family.get_Parameter(BuiltInParameter.INSTANCE_REFERENCE_LEVEL_PARAM).AsElementId());
            props.Add(new ParamEntry(StringTable.д(), MemberRegistry.Summaries[levelID].Key, data, EnumKind.no, enabledTopLevel, false, enabledTopLevel));
            props.Add(new ParamEntry(StringTable.Fragment8606Len20(), levelID, data, EnumKind.no, true, false, false));
            // 入力始端レベル
            props.Add(new ParamEntry(StringTable.Fragment8474Len14(), points[0].Z, data, EnumKind.no, false, false, true));
            // 入力終端レベル
            props.Add(new ParamEntry(StringTable.Fragment8360Len14(), points[1].Z, data, EnumKind.no, false, false, true));

            // 回転
            data = DiffCommon.EnumParamType.部材の回転;

            props.Add(new ParamEntry(StringTable.Ҝ(), RevitModelHelper.GetParameterNumber(family, BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE, false).ToAng(), data, EnumKind.no, false, false, true));

            // その他
            data = DiffCommon.EnumParamType.部材その他;
            props.Add(new ParamEntry(StringTable.Λ(), RevitModelHelper.GetParameterText(family, StructuralMaterialParam), data, EnumKind.no, false, true, false));
            props.Add(new ParamEntry(StringTable.Θ(), RevitModelHelper.GetParameterTextByName(family, StringTable.Θ()), data, EnumKind.no, true, false, false));

            return props;
        }
        #endregion
        #region 通常部材
        internal static void UpdateFamilyInstance(MemberChange elm)
        {
            BuildState wk = new BuildState();
            // An empty element list means there is nothing to update.
            if (!elm.Elements.Any()) return;
            wk.FamilyInstance = (FamilyInstance)elm.Elements[0];
            var mntul = elm.Params;
            var name = mntul.Find(m => m.Name == StringTable.ҝ());
            var symbol = mntul.Find(m => m.Name == StringTable.Fragment4054Len8());

            bool isMove = false;

            // Regenerate first so the geometry read during the move reflects earlier edits in the
            // same transaction.
            RevitModelHelper.Document.Regenerate();

            #region 始終端を移動
            if (elm.IsSizeChanged || elm.IsParamChanged)
            {
                var pt = mntul.Find(m => m.Name == StringTable.Ζ());
                var mLevelSta = mntul.Find(m => m.Name == StringTable.Fragment8474Len14());
                var mLevelEnd = mntul.Find(m => m.Name == StringTable.Fragment8360Len14());

                // Args[0] holds the previous values and Value the current ones; these points
                // combine the previous plan points with the previous start and end levels.
                var ptSta = ((List<DiffCommon.Vector3D>)pt.Args[0])[0].ToXYZ() + XYZ.BasisZ * (double)mLevelSta.Args[0];
                var ptEnd = ((List<DiffCommon.Vector3D>)pt.Args[0])[1].ToXYZ() + XYZ.BasisZ * (double)mLevelEnd.Args[0];
                var pts = new List<XYZ> { ptSta, ptEnd };

                XYZ ptSt;
                XYZ ptEd;
                // Plan points take the new values only on a size change, and levels only on a
                // parameter change, so each part changes independently.
                if (elm.IsSizeChanged)
                {
                    ptSt = ((List<DiffCommon.Vector3D>)pt.Value)[0].ToXYZ();
                    ptEd = ((List<DiffCommon.Vector3D>)pt.Value)[1].ToXYZ();
                }
                else
                {
                    ptSt = ((List<DiffCommon.Vector3D>)pt.Args[0])[0].ToXYZ();
                    ptEd = ((List<DiffCommon.Vector3D>)pt.Args[0])[1].ToXYZ();
                }
                if (elm.IsParamChanged)
                {
                    ptSt = ptSt + XYZ.BasisZ * (double)mLevelSta.Value;
                    ptEd = ptEd + XYZ.BasisZ * (double)mLevelEnd.Value;
                }
                else
                {
                    ptSt = ptSt + XYZ.BasisZ * (double)mLevelSta.Args[0];
                    ptEd = ptEd + XYZ.BasisZ * (double)mLevelEnd.Args[0];
                }
                var ptsOld = new List<XYZ> { ptSt, ptEd };
                var ptLevel = mntul.Find(m => m.Name == StringTable.Η());
                var ptOldME = (List<XYZ>)ptLevel.Value;
                var ptOld = (List<XYZ>)ptLevel.Args[0];
                var iLevel = mntul.Find(m => m.Name == StringTable.Fragment8606Len20());
                // The level index follows the same rule as the levels: new only when parameters
                // changed.
                var iLevelValue = elm.IsParamChanged ? (int)iLevel.Value : (int)iLevel.Args[0];
                var level = RevitModelHelper.Levels[iLevelValue];
                var l = mntul.Find(m => m.Name == StringTable.ң());
                var mValue = (string)l.Value;
                var mValueOld = (string)l.Args[0];
                // The structural flag follows the new usage value only on a size change.
                var isSt = (elm.IsSizeChanged ? mValue : mValueOld) == StringTable.LookupText154();

                bool bIns;
                // A structural/non-structural switch cannot be applied by moving, so the instance
                // is always deleted and re-created when the size changed with a different usage
                // value.
                if (elm.IsSizeChanged && mValue != mValueOld)
                    bIns = false;
                else
                    bIns = MoveFamilyInstance(ref wk.FamilyInstance, ptsOld, pts, ptOldME, ptOld);
                // When the move fails or is skipped, the brace is rebuilt from the same symbol at
                // the new points; the comment is copied again because the new instance does not
                // carry it.
                if (!bIns)
                {
                    var symbol2 = wk.FamilyInstance.Symbol;
                    RevitModelHelper.DeleteWithAnalytical(wk.FamilyInstance);
                    wk.FamilyInstance
                        = RevitModelHelper.CreateFramingWithRole(
                            symbol2
                            , ptsOld[0].Toft()
                            , ptsOld[1].Toft()
                            , ptOldME[0].Toft()
                            , ptOldME[1].Toft()
                            , level
                            , isSt);
                    // コメント
                    var cmts = mntul.Find(m => m.Name == StringTable.Θ());
                    RevitModelHelper.SetParameterValue(wk.FamilyInstance.LookupParameter(StringTable.Θ()), cmts.ValueOutput, true, false, false);

                    isMove = true;
                }
                else if (elm.IsParamChanged)
                {
                    // The reference level is set only on the in-place move path; a re-created
                    // instance gets its level from the creation call.
                    RevitModelHelper.SetParameterValue(wk.FamilyInstance.get_Parameter(BuiltInParameter.INSTANCE_REFERENCE_LEVEL_PARAM), level.Id, true, false, false);
                }
            }
            #endregion
            #region 回転
            // Rotation is reapplied only when the instance was re-created or is newly added, since
            // a moved instance keeps its bend angle.
            if (isMove || elm.IsAdded)
            {
                var aa = mntul.Find(m => m.Name == StringTable.Ҝ());
                double ang;
                if (isMove)
                {
                    // After a re-creation the old angle is restored unless the element is new, in
                    // which case the new value from the change is used.
                    ang = elm.IsAdded ? (double)aa.Value : (double)aa.Args[0];
                }
                else
                {
                    ang = (double)aa.Value;
                }
                RevitModelHelper.SetParameterValue(wk.FamilyInstance.get_Parameter(BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE), ang.ToRad(), true, false, false);
            }
            #endregion
            #region タイプ変換
            if (elm.IsNameChanged)
            {
                var ot = (string)name.Value;
                var nt = (string)symbol.Value;
                var newSymbol = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(ot), nt);
                wk.FamilyInstance.ChangeTypeId(newSymbol.Id);
            }
            #endregion
            #region その他
            // The other parameter is written only when the brace was rebuilt, retyped, or its type
            // record is newly added or linked.
            var updated = false;
            if (isMove)
            {
                updated = true;
            }else if (elm.IsNameChanged)
            {
                updated = true;
            }
            else
            {
                var ty = MemberRegistry.Records.Find(wk.MatchesTypeName);
                if (ty != null)
                {
                    if (ty.State == EnumState.追加)
                        updated = true;
                    else if (ty.IsLinked)
                        updated = true;
                }
            }
            if (updated)
            {
                RevitModelHelper.SetParameterValue(wk.FamilyInstance.get_Parameter(StructuralMaterialParam), mntul.Find(m => m.Name == StringTable.Λ())?.ValueOutput, true, false, true);
            }
            #endregion
        }
        #endregion

        #region 壁として配置
        /// <summary>
        /// 壁を一括作成
        /// </summary>
        private static bool BuildAllWalls(
            FrmProgressBar frmP
            )
        {
            // Walls are built only when the setting is on.
            if (AppState.Settings.IncludeWall)
            {
                var target = FrameBuilder.Members.Where(a => a.IsWall).ToList();
                var steelsNum = target.Count;

                frmP.progressBar.Maximum = steelsNum;
                foreach ((var steel, var index) in target.Select((v, i) => (v, i)))
                {

                    frmP.AdvanceProgress(index + 1, FormatCountText(StringTable.ReadTextAt7804Length6(), index + 1, steelsNum), "", "");

                    // Opening GUIDs come from the wall table for wall members and from the other
                    // table otherwise, both indexed by the section index.
                    var points = steel.MemberType == EnumBuzai.壁
                        ? GarroLor.JobData.WWhai[steel.SectionIndex].Open.Remove0().Select(a => a.GUID).ToList()
                        : GarroLor.JobData.XWhai[steel.SectionIndex].Open.Remove0().Select(a => a.GUID).ToList();
                    try
                    {
                        BuildWall(
                            steel.Ends
                            , steel.Mark
                            , points
                            , steel.Guid
                            );
                    }
                    catch (Exception)
                    {
                        // A failure on one wall skips it so the rest of the batch still builds;
                        // the method always returns true.
                        continue;
                    }
                }

            }
            return true;
        }
        /// <summary>
        /// 壁を作成し、解析パネルと開口を追加
        /// </summary>
        internal static void BuildWall(
            List<FrameBuilder.MemberEnd> pts
            , string raId
            , List<string> openings
            , string cmt)
        {
            // Walls whose grid extent has no cell in range are not built.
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
            // If no plane is found from the outline, a warning is logged and the wall is skipped.
            if (!RevitModelHelper.TryGetPlaneFromOutline(
                pts.Select(a => a.BasePoint).ToList()
                , out XYZ startPt
                , out int startLevelID
                )) { LogPlacementWarning(startLevelID, cmt, EnumBuzai.壁); return; }
            // Level indexes of zero are excluded and the rest are one-based, hence the minus one.
            var minEle = pts.Where(a => a.GridIndex.Item3 != 0).Min(p => p.GridIndex.Item3);
            var startLevel = FindLevel(FrameBuilder.Grid.ZLevels[minEle - 1].Item1);
            var maxEle = pts.Where(a => a.GridIndex.Item3 != 0).Max(p => p.GridIndex.Item3);
            var endLevel = FindLevel(FrameBuilder.Grid.ZLevels[maxEle - 1].Item1);
            // 壁の線分
            var crvs = new List<Curve>();
            for (int i = 0; i < pts.Count; i++)
            {
                var pt1 = pts[i].BasePoint;
                var pt2 = i == pts.Count - 1 ? pts[0].BasePoint : pts[i + 1].BasePoint;
                // Segments at or under the short-curve tolerance are dropped, since Revit rejects
                // them when building lines.
                if (pt1.DistanceTo(pt2).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                {
                    crvs.Add(Line.CreateBound(pt1.Toft(), pt2.Toft()));
                }
            }
            // 表示部材の線分
            var curveloopDisps = new List<Curve>();
            // The analytical panel uses the adjusted points, while the physical wall uses the base
            // points.
            for (int i = 0; i < pts.Count; i++)
            {
                var pt1 = pts[i].AdjustedPoint;
                var pt2 = i == pts.Count - 1 ? pts[0].AdjustedPoint : pts[i + 1].AdjustedPoint;
                if (pt1.DistanceTo(pt2).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                {
                    curveloopDisps.Add(Line.CreateBound(pt1.Toft(), pt2.Toft()));
                }
            }

            var symbol = RevitModelHelper.FindWallTypeByName(BuildLabel(raId, minEle, false, EnumOCI.no));

            // Regenerate before creating the wall so the looked-up type and levels are current.
            RevitModelHelper.Document.Regenerate();
            var wall = Wall.Create(RevitModelHelper.Document, crvs, symbol.Id, startLevel.Id, true);

            var curveLoopDisp = CurveLoop.Create(curveloopDisps);
            var analyticalWall = AnalyticalPanel.Create(RevitModelHelper.Document, curveLoopDisp);
            if (analyticalWall != null)
            {
                var ap = analyticalWall.get_Parameter(AnalyticalFlagParam);
                if (ap != null)
                {
                    // The panel parameter is set only when the panel exists and exposes it.
                    ap.Set(6);
                }
                var mapping = AnalyticalToPhysicalAssociationManager.GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document);
                // Links the analytical panel to the physical wall so they are treated as one
                // member.
                mapping.AddAssociation(analyticalWall.Id, wall.Id);
            }
            // コメント
            RevitModelHelper.SetParameterValue(wall.LookupParameter(StringTable.Θ()), cmt, true, false, false);

            // 位置高さ
            RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_BASE_OFFSET), updatedPts.Min(p => p.Z).Toft() - startLevel.ProjectElevation, false, false, false);

            if (startLevel.Id != endLevel.Id)
            {
                // 上部拘束タイプ　レベル
                RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_HEIGHT_TYPE), new ElementId(-1L), true, false, false);
                // 上部拘束　オフセット
                var topOfft = updatedPts.Max(p => p.Z) - updatedPts.Min(p => p.Z);
                // Unconnected height is the Z spread of the base points, e.g. Z from 3000 to 6500
                // gives 3500, passed without Toft unlike the base and top offsets.
                RevitModelHelper.SetParameterValue(wall.get_Parameter(BuiltInParameter.WALL_USER_HEIGHT_PARAM), topOfft, true, false, false);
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

            // Regenerate so the wall has geometry before openings are cut into it.
            RevitModelHelper.Document.Regenerate();
            // 開口
            foreach (var pt in openings)
            {
                var series = FrameBuilder.FindPolygonByGuid(pt, 2652);
                if (series == null) continue;

                foreach (var it in series.Solids.Remove0().ToList())
                {
                    // Each opening corner is the midpoint of two solid vertices shifted by the
                    // global offset; e.g. points 1 and 5 at Z 0 and 200 give Z 100.
                    var p1 = ((it.Points[1].ToXYZ() + it.Points[5].ToXYZ()) / 2) + AppState.Settings.Offset;
                    var p2 = ((it.Points[3].ToXYZ() + it.Points[7].ToXYZ()) / 2) + AppState.Settings.Offset;

                    try
                    {
                        RevitModelHelper.Document.Create.NewOpening(wall, p1.Toft(), p2.Toft());
                    }
                    catch (Exception er)
                    {
                        // A failed opening is logged and skipped, leaving the wall and other
                        // openings in place.
                        CommonHelpers.LogException(er, "");
                        continue;
                    }
                }
            }


        }
        #endregion


        #region 壁のパラメータ
        internal static List<ParamEntry> CollectWallParams(List<FrameBuilder.MemberEnd> points, string raId, List<string> openings, string cmt)
        {
            var props = new List<ParamEntry>();
            // 選択するタイプ
            var level = points.Where(a => a.GridIndex.Item3 != 0).Min(p => p.GridIndex.Item3);
            var plb = FrameBuilder.Grid.ZLevels[level - 1];
            var data = DiffCommon.EnumParamType.部材の符号;
            AddEntry(props, StringTable.Fragment4054Len8(), BuildLabel(raId, level, false, EnumOCI.no), data, EnumKind.no, false, true, false);
            // 座標
            data = DiffCommon.EnumParamType.部材のXY座標;
            AddEntry(props, StringTable.Ζ(), points.Select(a => GeometryFuncs.GeometryUtils.ToVector3D(a.BasePoint)).ToList(), data, EnumKind.no, false, true, false);
            // 開口部 複数用
            var ops = new List<DiffCommon.Vector3D[]>();
            foreach (var pt in openings)
            {
                var series = FrameBuilder.FindPolygonByGuid(pt, 2652);
                if (series == null) continue;

                foreach (var it in series.Solids.Remove0().ToList())
                {
                    // Same opening corners as in BuildWall, so recorded parameters match the built
                    // openings.
                    var p1 = (GeometryFuncs.GeometryUtils.ToVector3D(it.Points[1].ToXYZ()) + GeometryFuncs.GeometryUtils.ToVector3D(it.Points[5].ToXYZ())) / 2 + GeometryFuncs.GeometryUtils.ToVector3D(AppState.Settings.Offset);
                    var p2 = (GeometryFuncs.GeometryUtils.ToVector3D(it.Points[3].ToXYZ()) + GeometryFuncs.GeometryUtils.ToVector3D(it.Points[7].ToXYZ())) / 2 + GeometryFuncs.GeometryUtils.ToVector3D(AppState.Settings.Offset);
                    ops.Add(new DiffCommon.Vector3D[2] { p1, p2 });
                }
            }
            props.Add(new ParamEntry(StringTable.ө(), null, data, EnumKind.no, false, false, false));
            AddEntry(props, StringTable.Ι(), ops, data, EnumKind.no, false, false, false);
            AddEntry(props, StringTable.LookupText276(), points.Where(a => a.GridIndex.Item3 != 0).Max(p => p.GridIndex.Item3), data, EnumKind.no, false, false, false);
            // 階
            data = DiffCommon.EnumParamType.部材のレベル;
            AddEntry(props, StringTable.г(), plb.Item1, data, EnumKind.no, false, true, false);
            AddEntry(props, StringTable.Һ(), level, data, EnumKind.no, true, false, false);
            // その他
            data = DiffCommon.EnumParamType.部材その他;
            AddEntry(props, StringTable.Θ(), cmt, data, EnumKind.no, true, false, false);


            return props;
        }
        #endregion
    }
}
