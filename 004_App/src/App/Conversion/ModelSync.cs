using App.Project;
using Autodesk.Revit.DB;
using DiffCommon;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using EnumBuzaiType = DiffCommon.EnumBuzaiType;
using EnumKind = DalraVik.EnumKind;

namespace App.Conversion
{
    internal class ModelSync
    {
        internal static List<RevitModelHelper.PointIndexEntry> Frames;

        internal static MemberGroups CurrentGroups;

        /// <summary>
        /// Refills the viewer lists from the job data. Job members that throw are logged and
        /// skipped, so the list may be partial.
        /// </summary>
        internal static void BuildSectionLists()
        {
            ModelViewer.FloorNames = FrameBuilder.Grid.XAxes.Select(k => k.Item1).ToList();
            ModelViewer.FrameXNames = FrameBuilder.Grid.YAxes.Select(k => k.Item1).ToList();
            // Levels are listed highest elevation first.
            ModelViewer.FrameYNames = FrameBuilder.Grid.ZLevels.OrderByDescending(k => k.Item2).Select(k => k.Item1).ToList();

            ModelViewer.Members = new List<ModelViewer.StructMember>();

            foreach (FrameBuilder.FrameMember clmSB in FrameBuilder.Members)
            {
                try
                {
                    var sLocations = clmSB.Ends.Select(l => l.BasePoint).ToList();

                    // For a steel member that has both polygons, the steel column or beam is
                    // skipped, so only the other half of the pair is listed. Other steel members
                    // still pass.
                    if (clmSB.HasBothPolygons && clmSB.Kind == EnumKind.S)
                    {
                        if (clmSB.IsColumn || clmSB.IsGirderOrBeam)
                        {
                            continue;
                        }
                    }

                    // Members matching none of the earlier flags are treated as slabs.
                    EnumBuzaiType eBuzai1 = clmSB.IsColumn ? EnumBuzaiType.柱 : clmSB.IsGirder ? EnumBuzaiType.梁 : clmSB.IsBeam ? EnumBuzaiType.小梁 : clmSB.IsWall ? EnumBuzaiType.壁 : clmSB.IsFoundation ? EnumBuzaiType.基礎 : clmSB.IsBrace ? EnumBuzaiType.ブレース : EnumBuzaiType.スラブ;

                    var XANames = clmSB.XAxisNames;
                    var YANames = clmSB.YAxisNames;

                    var levName = clmSB.LevelName;

                    var bn = new ModelViewer.StructMember(sLocations.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(), eBuzai1, clmSB.Guid, clmSB.Mark, levName, XANames, YANames);

                    ModelViewer.Members.Add(bn);
                }
                catch (Exception ex)
                {
                    CommonHelpers.LogException(ex, "");
                }
            }
        }

        /// <summary>
        /// Records the member types to import. A record is added when any family's type is missing,
        /// or when at least one visible parameter differs from the existing type.
        /// </summary>
        internal static void BuildFamilyParams()
        {
            MemberRegistry.Records = new List<MemberRegistry.MemberRecord>();

            var familys = new FilteredElementCollector(RevitModelHelper.Document).OfClass(typeof(Family)).ToElements().OfType<Family>().ToList();

            FoundationBuilder.CollectEntries();

            foreach (FoundationBuilder.RebarRecord clmTb in FoundationBuilder.Records.ToList())
            {
                try
                {
                    var sirAts = new List<MemberRegistry.ParamValue>();

                    if (clmTb.BuzaiType.IsClm() || clmTb.BuzaiType.IsGir() || clmTb.BuzaiType.IsBeam() || clmTb.BuzaiType == EnumBuzai.基礎)
                    {
                        var eds1 = new List<DiffCommon.EnumState>();

                        foreach (var keTb in clmTb.Families)
                        {
                            var obie = keTb.Family;
                            var mappingBuzai = obie.GetMappintBuzai(clmTb.BuzaiType.IsBeam());
                            // This throws when a family has no mapping, and the error is caught
                            // per record below, so that record is skipped.
                            var map = MappingTable.MappingsByFamily[(obie, mappingBuzai)];

                            var family = familys.Find(k => k.Name == map.FamilyName);

                            FamilySymbol fs = null;

                            if (!AppState.IsAzs)
                            {
                                fs = RevitModelHelper.FindFamilySymbolByName(family, clmTb.Code);
                            }
                            else
                            {
                                // In this mode types are matched by a parameter value rather than
                                // by symbol name, searching alias families in order until one
                                // matches.
                                var safeDefaults = map.Aliases;

                                foreach (var safeDefault in safeDefaults)
                                {
                                    var family2 = familys.Find(k => k.Name == safeDefault);
                                    if (family2 != null)
                                    {
                                        var familySymbolIds = family2.GetFamilySymbolIds();
                                        foreach (var symbolId in familySymbolIds)
                                        {
                                            if (RevitModelHelper.Document.GetElement(symbolId) is FamilySymbol symbol)
                                            {
                                                if (RevitModelHelper.GetParameterTextByName(symbol, StringTable.ReadTextAt5386Length18()) == clmTb.Code)
                                                {
                                                    fs = symbol;
                                                    break;
                                                }
                                            }
                                        }

                                        if (fs != null) break;
                                    }
                                }
                            }

                            // With no existing type, every parameter, hidden ones included, is
                            // recorded with no current value.
                            if (fs == null)
                            {
                                //新規

                                eds1.Add(DiffCommon.EnumState.追加);

                                foreach (var ssKuTb in keTb.Parameters)
                                {
                                    var text = ssKuTb.paramNameText;

                                    var sirAt = new MemberRegistry.ParamValue(text, null, ssKuTb.Entries.First().Item2, ssKuTb.ParamType, ssKuTb.IsHidden, ssKuTb.Kind.ToDiffEnum());

                                    sirAts.Add(sirAt);
                                }

                                continue;
                            }

                            eds1.Add(DiffCommon.EnumState.変更);

                            var params1 = FoundationBuilder.GetElementParts(fs, mappingBuzai, obie);

                            foreach (var ssKuTb in keTb.Parameters.Where(k => !k.IsHidden))
                            {
                                var paramText = ssKuTb.paramNameText;

                                var ss = params1.Find(k => k.paramNameText == paramText);

                                if (ss != null)
                                {
                                    var sirAt = new MemberRegistry.ParamValue(paramText, ss.Values, ssKuTb.Entries.First().Item2, ssKuTb.ParamType, ssKuTb.IsHidden, ssKuTb.Kind.ToDiffEnum());

                                    sirAts.Add(sirAt);
                                }
                            }
                        }

                        // If one family of the record is missing, the whole record counts as an
                        // addition.
                        var eds = eds1.Any(k => k == DiffCommon.EnumState.追加) ? DiffCommon.EnumState.追加 : DiffCommon.EnumState.変更;

                        // A type whose visible parameters all match is left out.
                        if (eds == DiffCommon.EnumState.変更 && !sirAts.Any(k => !k.ValuesEqual))
                        {
                            continue;
                        }

                        var sb = new MemberRegistry.MemberRecord(clmTb.BuzaiType.IsClm() ? EnumBuzaiType.柱 : clmTb.BuzaiType.IsBeam() ? EnumBuzaiType.小梁 : clmTb.BuzaiType.IsGir() ? EnumBuzaiType.梁 : EnumBuzaiType.基礎, clmTb.FloorName, clmTb.Title, eds, true, false, false, sirAts);

                        sb.ExtraInfo = clmTb;

                        MemberRegistry.Records.Add(sb);
                    }
                    else
                    {
                        var keTb = clmTb.Families[0];
                        Element fs = null;

                        var mappingBuzai = keTb.Family.GetMappintBuzai(false);
                        var sBuzaiType = EnumBuzaiType.柱;

                        var map1 = MappingTable.MappingsByFamily[(keTb.Family, mappingBuzai)];

                        if (clmTb.BuzaiType == EnumBuzai.ブレース)
                        {
                            sBuzaiType = EnumBuzaiType.ブレース;

                            var family = familys.Find(k => k.Name == map1.FamilyName);

                            if (!AppState.IsAzs)
                            {
                                fs = RevitModelHelper.FindFamilySymbolByName(family, clmTb.Code);
                            }
                            else if (family != null)
                            {
                                var familySymbolIds = family.GetFamilySymbolIds();
                                foreach (var symbolId in familySymbolIds)
                                {
                                    if (RevitModelHelper.Document.GetElement(symbolId) is FamilySymbol symbol)
                                    {
                                        if (RevitModelHelper.GetParameterTextByName(symbol, StringTable.ReadTextAt5386Length18()) == clmTb.Code)
                                        {
                                            fs = symbol;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                        else if (clmTb.BuzaiType.IsWall())
                        {
                            sBuzaiType = EnumBuzaiType.壁;

                            fs = RevitModelHelper.FindWallTypeByName(clmTb.Code);
                        }
                        else if (clmTb.BuzaiType == EnumBuzai.床)
                        {
                            sBuzaiType = EnumBuzaiType.スラブ;

                            if (!AppState.IsAzs)
                            {
                                fs = RevitModelHelper.FindFloorTypeByName(clmTb.Code);
                            }
                            else
                            {
                                var collector4 = new ElementCategoryFilter(BuiltInCategory.OST_Floors);

                                var pcdtypes = new FilteredElementCollector(RevitModelHelper.Document).WherePasses(collector4).WhereElementIsElementType().ToElements().OfType<FloorType>().Where(k => !k.IsFoundationSlab).ToList();

                                foreach (var clm in pcdtypes)
                                {
                                    if (RevitModelHelper.GetParameterTextByName(clm, StringTable.ReadTextAt5386Length18()) == clmTb.Code)
                                    {
                                        fs = clm;
                                        break;
                                    }
                                }
                            }
                        }
                        else
                        {
                            // Member kinds not handled above produce no record.
                            continue;
                        }

                        var eds = DiffCommon.EnumState.no;

                        if (fs == null)
                        {
                            eds = DiffCommon.EnumState.追加;

                            foreach (var ssKuTb in keTb.Parameters)
                            {
                                var text = ssKuTb.paramNameText;

                                var sirAt = new MemberRegistry.ParamValue(text, null, ssKuTb.Entries.First().Item2, ssKuTb.ParamType, ssKuTb.IsHidden, ssKuTb.Kind.ToDiffEnum());

                                sirAts.Add(sirAt);
                            }
                        }
                        else
                        {
                            eds = DiffCommon.EnumState.変更;

                            var params1 = FoundationBuilder.GetElementParts(fs, mappingBuzai, keTb.Family);

                            foreach (var ssKuTb in keTb.Parameters.Where(k => !k.IsHidden))
                            {
                                var paramText = ssKuTb.paramNameText;

                                var ss = params1.Find(k => k.paramNameText == paramText);

                                if (ss != null)
                                {
                                    var sirAt = new MemberRegistry.ParamValue(paramText, ss.Values, ssKuTb.Entries.First().Item2, ssKuTb.ParamType, ssKuTb.IsHidden, ssKuTb.Kind.ToDiffEnum());

                                    sirAts.Add(sirAt);
                                }
                            }
                        }

                        if (eds == DiffCommon.EnumState.変更 && !sirAts.Any(k => !k.ValuesEqual))
                        {
                            continue;
                        }

                        var sb = new MemberRegistry.MemberRecord(sBuzaiType, clmTb.FloorName, clmTb.Title, eds, true, false, false, sirAts);
                        sb.ExtraInfo = clmTb;

                        MemberRegistry.Records.Add(sb);
                    }
                }
                catch (Exception ex)
                {
                    CommonHelpers.LogException(ex, "");
                }
            }
        }

        #region  部材配置確認

        /// <summary>
        /// All steps run inside one transaction group. It is assimilated even after an error, so
        /// the run shows as a single undo entry. The method returns false on failure or when there
        /// is nothing to apply.
        /// </summary>
        internal static bool RunSyncTransaction()
        {
            bool ret1 = true;

            var tg = new TransactionGroup(RevitModelHelper.Document, ModelViewer.ElevationLabel + StringTable.LookupText161());
            tg.Start();

            try
            {
                FrameBuilder.TryImportModel();

                using (var spBar = new FrmProgressBar(StringTable.ReadTextAt3446Length16(), "", 3, "", ""))
                {
                    spBar.Show();

                    spBar.AdvanceProgress(1, ModelViewer.PlanLabel + StringTable.LookupText162(), "", "");
                    BuildSectionLists();

                    spBar.AdvanceProgress(2, StringTable.LookupText163(), "", "");
                    BuildFamilyParams();

                    spBar.AdvanceProgress(3, StringTable.LookupText164(), "", "");
                    BuildChangeList();

                    spBar.Close();
                }

                if (!HasPendingChanges())
                {
                    ret1 = false;
                    MessageBox.Show(StringTable.LookupText165(), ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                CommonHelpers.LogException(ex, "");
                MessageBox.Show(StringTable.LookupText166() + ex.Message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                ret1 = false;
            }

            tg.Assimilate();

            return ret1;
        }

        /// <summary>
        /// Grid or level sync always counts as pending, since both rebuild from the job data
        /// without diffing.
        /// </summary>
        internal static bool HasPendingChanges()
        {
            if (AppState.Settings.Changes.IncludeFlags)
            {
                return true;
            }

            if (AppState.Settings.Changes.IncludeNames)
            {
                return true;
            }

            if (MemberRegistry.Records.Any())
            {
                return true;
            }

            if (MemberRegistry.Changes.Any(k => !k.AllParamsEqual()))
            {
                return true;
            }

            return false;
        }

        #endregion

        #region 作成本体

        private static bool RecreateGrids()
        {
            if (!AppState.Settings.Changes.IncludeNames)
            {
                return true;
            }

            bool ret2 = true;

            var tg = new Transaction(RevitModelHelper.Document, StringTable.LookupText159());
            tg.Start();
            try
            {
                RevitModelHelper.GetSortedGrids(out List<Grid> gridsX, out List<Grid> gridsY);

                // All existing grids are deleted before new ones are created, so grid names cannot
                // collide.
                gridsX.ForEach(k => RevitModelHelper.Document.Delete(k.Id));
                gridsY.ForEach(k => RevitModelHelper.Document.Delete(k.Id));

                foreach (var xx in FrameBuilder.Grid.XAxes)
                {
                    // Grid lines overhang the outermost crossing axes by 2000, and extents reach
                    // 2000 past the lowest and highest level. For example, Y axes at 0 and 12000
                    // give a line from -2000 to 14000. First and Last are used as the extremes, so
                    // the axis lists must be in ascending order.
                    var xsBs = new XYZ(xx.Item2, FrameBuilder.Grid.YAxes.First().Item2 - 2000, 0);
                    var xsTs = new XYZ(xx.Item2, FrameBuilder.Grid.YAxes.Last().Item2 + 2000, 0);

                    var grid1 = Grid.Create(RevitModelHelper.Document, Line.CreateBound(xsBs.Toft(), xsTs.Toft()));

                    grid1.Name = xx.Item1;

                    grid1.SetVerticalExtents((FrameBuilder.Grid.ZLevels.Min(k => k.Item2) - 2000.0).Toft(), (FrameBuilder.Grid.ZLevels.Max(k => k.Item2) + 2000.0).Toft());
                }

                foreach (var xx in FrameBuilder.Grid.YAxes)
                {
                    var xsBs = new XYZ(FrameBuilder.Grid.XAxes.First().Item2 - 2000, xx.Item2, 0);
                    var xsTs = new XYZ(FrameBuilder.Grid.XAxes.Last().Item2 + 2000, xx.Item2, 0);

                    // Y grids are not renamed here, so they keep the names Revit assigns.
                    Grid.Create(RevitModelHelper.Document, Line.CreateBound(xsBs.Toft(), xsTs.Toft())).SetVerticalExtents((FrameBuilder.Grid.ZLevels.Min(k => k.Item2) - 2000.0).Toft(), (FrameBuilder.Grid.ZLevels.Max(k => k.Item2) + 2000.0).Toft());
                }

                tg.Commit();
            }
            catch (Exception ex)
            {
                ret2 = false;
                ConfigFormHandler.ShowErrorMessage(StringTable.LookupText160(), ex);
                CommonHelpers.LogException(ex, "");

                tg.RollBack();
            }

            return ret2;
        }

        private static bool UpdateLevels()
        {
            if (!AppState.Settings.Changes.IncludeFlags)
            {
                return true;
            }

            bool ret = true;

            var tx1 = new Transaction(RevitModelHelper.Document, StringTable.LookupText157());
            tx1.Start();

            try
            {
                List<(Level lv, string lvName)> levels = RevitModelHelper.GetLevels().Select(k => (k, k.Name)).ToList();

                List<ViewFamilyType> viptps = RevitModelHelper.GetViewFamilyTypes();

                // Every existing level is first given a temporary indexed name. Revit requires
                // level names to be unique, so renaming straight to the target names could clash
                // with a level that has not been renamed yet. The old names are kept in lvName for
                // the lookup below.
                foreach (var xxx in levels.Select((k, l) => (k, l)))
                {
                    var index = xxx.l;

                    var kaiSo = xxx.k.lv;
                    kaiSo.Name = StringTable.Fragment20436Len42() + StringTable.ReadTextAt180Length2() + index;
                }

                //必要な階層を作成
                for (int ii = 0; ii < MemberRegistry.Summaries.Count; ii++)
                {
                    var clmHe = MemberRegistry.Summaries[ii];

                    if (clmHe.IsEnabled)
                    {
                        var newKaiSo = Level.Create(RevitModelHelper.Document, clmHe.Amount.Toft());

                        newKaiSo.Name = clmHe.Key;

                        // Each new level gets a plan view from the first view family type, so at
                        // least one such type must exist.
                        ViewPlan.Create(RevitModelHelper.Document, viptps.First().Id, newKaiSo.Id);
                    }
                    else
                    {
                        // Existing levels are found by their name before renaming. If none
                        // matches, lv is null, the assignment throws, and the whole level
                        // transaction rolls back.
                        var levelBefortu = levels.Find(k => k.lvName == clmHe.Label);

                        if (levelBefortu.lv.Name != clmHe.Key)
                        {
                            levelBefortu.lv.Name = clmHe.Key;
                        }

                        levelBefortu.lv.Elevation = clmHe.Amount.Toft();
                    }
                }

                tx1.Commit();
            }
            catch (Exception ex)
            {
                ret = false;

                ConfigFormHandler.ShowErrorMessage(StringTable.LookupText158(), ex);

                tx1.RollBack();
            }

            return ret;
        }

        #endregion

        #region 情報設定

        internal static bool LoadFrameGroups(bool th = false)
        {
            CurrentGroups = new MemberGroups();

            var xksd = RevitModelHelper.CollectStructuralMembers(th);

            var kiSirs1 = xksd.Where(k => k.MemberType == EnumBuzaiType.柱).ToList();
            var kiSirs2 = xksd.Where(k => k.MemberType == EnumBuzaiType.梁).ToList();
            var kiSirs3 = xksd.Where(k => k.MemberType == EnumBuzaiType.小梁).ToList();

            CurrentGroups.ColumnGroups = GroupByGuid(kiSirs1, false);
            CurrentGroups.BeamGroups = GroupByGuid(kiSirs2, true);
            CurrentGroups.SubBeamGroups = GroupByGuid(kiSirs3, true);

            CurrentGroups.BraceFrames = xksd.Where(k => k.MemberType == EnumBuzaiType.ブレース).ToList();

            CurrentGroups.WallFrames = xksd.Where(k => k.MemberType == EnumBuzaiType.壁).ToList();

            CurrentGroups.SlabFrames = xksd.Where(k => k.MemberType == EnumBuzaiType.スラブ).ToList();

            var kisoSirs = xksd.Where(k => k.MemberType == EnumBuzaiType.基礎).ToList();

            CurrentGroups.FoundationGroups = GroupFoundations(kisoSirs);

            return true;
        }

        #endregion

        #region データ諸準備

        private static void BuildChangeList()
        {
            MemberRegistry.Changes = new List<MemberRegistry.MemberChange>();

            ModelViewer.DiffMembers = new List<ModelViewer.StructMember>();

            LoadFrameGroups(false);

            CompareFrameMembers(EnumBuzai.柱);
            CompareFrameMembers(EnumBuzai.間柱);
            CompareFrameMembers(EnumBuzai.基礎柱);

            CompareFrameMembers(EnumBuzai.大梁);
            CompareFrameMembers(EnumBuzai.小梁);

            ComparePanelMembers(EnumBuzaiType.ブレース);
            ComparePanelMembers(EnumBuzaiType.壁);

            ComparePanelMembers(EnumBuzaiType.スラブ);

            CompareFoundations();
        }

        /// <summary>
        /// Returns the index of the existing record nearest to the job member's center. On a tie
        /// the first index wins, and a single record returns 0 without measuring.
        /// </summary>
        private static int FindNearestIndex(List<RevitModelHelper.MemberRecord> bon, FrameBuilder.FrameMember clmSB)
        {
            if (bon.Count == 1)
            {
                return 0;
            }

            var distList = bon.Select(k => k.Centroid.DistanceTo(clmSB.CenterPoint)).ToList();

            return distList.FindIndex(l => l == distList.Min());
        }

        private static List<FoundationBuilder.ParamEntry> ConcatParams(List<FoundationBuilder.ParamEntry>[] keTbs)
        {
            var ret = new List<FoundationBuilder.ParamEntry>();

            foreach (var keTb in keTbs)
            {
                ret = ret.Concat(keTb).ToList();
            }

            return ret;
        }

        private static string JoinNames(RevitModelHelper.MemberRecord[] kiso)
        {
            var guids = kiso.Select(k => k.Name).Distinct().ToList();

            if (guids.Count == 1)
            {
                return guids[0];
            }

            return guids.ConcatWith(StringTable.LookupText156());
        }

        /// <summary>
        /// Tells whether the member's grid cells fall in the selected cells. Walls and slabs test
        /// the bounding box of their ends at the lowest level index. Unknown types are never
        /// accepted.
        /// </summary>
        internal static bool AddMemberByType(EnumBuzaiType buzaiType, List<FrameBuilder.MemberEnd> ends, bool allowSame = true)
        {
            switch (buzaiType)
            {
                case EnumBuzaiType.柱:
                    return FoundationBuilder.IsCellTupleAllowed(ends[0].GridIndex, false);
                case EnumBuzaiType.梁:
                    return FoundationBuilder.CellsOverlap(ends[0], ends[1], false, -1, -1);
                case EnumBuzaiType.小梁:
                    return FoundationBuilder.CellsOverlap(ends[0], ends[1], true, -1, -1);
                case EnumBuzaiType.ブレース:
                    // The brace flag is inverted before use.
                    return FoundationBuilder.CellsOverlap(ends[0], ends[1], !allowSame, -1, -1);
                case EnumBuzaiType.壁:
                    return FoundationBuilder.AnyCellInRange(ends.Min(e => e.GridIndex.Item1), ends.Max(e => e.GridIndex.Item1), ends.Min(e => e.GridIndex.Item2), ends.Max(e => e.GridIndex.Item2), ends.Min(e => e.GridIndex.Item3), false);
                case EnumBuzaiType.スラブ:
                    return FoundationBuilder.AnyCellInRange(ends.Min(e => e.GridIndex.Item1), ends.Max(e => e.GridIndex.Item1), ends.Min(e => e.GridIndex.Item2), ends.Max(e => e.GridIndex.Item2), ends.Min(e => e.GridIndex.Item3), true);
                case EnumBuzaiType.基礎:
                    return FoundationBuilder.IsCellTupleAllowed(ends[0].GridIndex, false);
                default:
                    return false;
            }
        }

        /// <summary>
        /// Range indexes are 1-based, with a tolerance of 100 on each side and strict comparisons.
        /// For example, with X axes at 0, 6000, 12000 and 18000 and an X range of (2,4), x must lie
        /// strictly between 5900 and 18100. Every point must pass.
        /// </summary>
        internal static bool IsInsideRange(List<XYZ> points)
        {
            if (!AppState.Settings.IsEnabled)
            {
                return true;
            }

            var min = new XYZ(FrameBuilder.Grid.XAxes[AppState.Settings.HeightRange.Item1 - 1].Item2, FrameBuilder.Grid.YAxes[AppState.Settings.SpanRange.Item1 - 1].Item2, FrameBuilder.Grid.ZLevels[AppState.Settings.DepthRange.Item1 - 1].Item2);
            var max = new XYZ(FrameBuilder.Grid.XAxes[AppState.Settings.HeightRange.Item2 - 1].Item2, FrameBuilder.Grid.YAxes[AppState.Settings.SpanRange.Item2 - 1].Item2, FrameBuilder.Grid.ZLevels[AppState.Settings.DepthRange.Item2 - 1].Item2);

            foreach (var point in points)
            {
                if (!(min.X - 100 < point.X) || !(point.X < max.X + 100) || !(min.Y - 100 < point.Y) || !(point.Y < max.Y + 100) || !(min.Z - 100 < point.Z) || !(point.Z < max.Z + 100))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Compares one job member kind against existing frame groups. Each job member either
        /// becomes an addition, or is compared with its nearest existing group while other groups
        /// with the same mark become deletions. Existing groups never matched are deleted if they
        /// lie in range.
        /// </summary>
        private static void CompareFrameMembers(EnumBuzai buzai)
        {
            var inetB = buzai.ToEnumBuzaiType();

            // Columns are grouped by the detailed kind, so columns, studs and foundation columns
            // are compared separately. Other members are grouped by the broad type.
            var iiks = inetB != EnumBuzaiType.柱 ? FrameBuilder.GroupByBuzaiType(inetB) : FrameBuilder.GroupByBuzai(buzai);

            List<RevitModelHelper.MemberRecord[]> agty()
            {
                switch (inetB)
                {
                    case EnumBuzaiType.柱:
                        return CurrentGroups.ColumnGroups.Select(k => k).ToList();
                    case EnumBuzaiType.梁:
                        return CurrentGroups.BeamGroups.Select(k => k).ToList();
                    default:
                        return CurrentGroups.SubBeamGroups.Select(k => k).ToList();
                }
            }

            var basks = agty();

            if (inetB == EnumBuzaiType.柱)
            {
                var buzaiText = buzai.ToText(false);

                // Existing columns are kept only when their type parameter text matches this kind,
                // so one column kind never matches another kind's elements.
                basks = basks.Where(k => RevitModelHelper.GetParameterTextByName(((FamilyInstance)k[0].Element).Symbol, StringTable.TextKa()) == buzaiText).ToList();
            }

            // When comparison is off, existing elements are only shown in the viewer and no change
            // is recorded.
            var avoidTwinKobetu = AppState.Settings.IsCompareTarget(buzai) && AppState.Settings.Changes.IncludeDetails;

            if (!avoidTwinKobetu)
            {
                foreach (var basku in basks)
                {
                    var dato1 = JoinNames(basku);

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        basku[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        inetB,
                        basku[0].Mark,
                        dato1,
                        "",
                        null,
                        null));
                }

                return;
            }

            foreach (FrameBuilder.FrameMember[] hui in iiks)
            {
                var huiGuid = hui[0].Guid;
                var duen = hui[0].DisplayName;

                var id8 = ModelViewer.Members.FindIndex(k => k.Name1 == huiGuid);

                var baskFt = basks.Where(k => k[0].Mark == huiGuid).ToList();

                List<FoundationBuilder.ParamEntry> khkkuh = ConcatParams(hui.Select(k => k.Constraints).ToArray());

                //新規追加
                if (!baskFt.Any())
                {
                    if (AddMemberByType(inetB, hui[0].Ends, true))
                    {
                        var baashe1 = ToParamValues(khkkuh, true);

                        // A composite job member needs two element slots, for its RC and S halves.
                        var iikSelvs = hui.Length != 1 ? new List<Element> { null, null } : new List<Element> { null };

                        AddCreatedMember(id8, inetB, duen, baashe1, iikSelvs);
                    }

                    continue;
                }

                // Only the nearest existing group is compared. The others sharing the mark are
                // treated as duplicates and deleted.
                var saamimsann = baskFt.Count > 1 ? FindNearestIndex(baskFt.Select(k => k[0]).ToList(), hui[0]) : 0;

                //既存あり
                foreach (var daito1 in baskFt.Select((k, index) => (k, index)))
                {
                    var guit = daito1.k;
                    var index = daito1.index;

                    var doto = JoinNames(guit);

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        guit[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        inetB,
                        guit[0].Mark,
                        doto,
                        hui[0].LevelName,
                        hui[0].XAxisNames,
                        hui[0].YAxisNames));

                    var idx1 = ModelViewer.DiffMembers.Count - 1;

                    var sguiBaskParams = ConcatParams(guit.Select(k => k.Parameters).ToArray());
                    var derivedElements = guit.Select(k => k.Element).ToList();

                    // Members outside the selected range are neither changed nor deleted, but they
                    // are still removed below so they are not treated as leftovers.
                    if (AddMemberByType(inetB, hui[0].Ends, true))
                    {
                        if (index == saamimsann)
                        {
                            ApplyOffset(ref khkkuh, sguiBaskParams, inetB, id8);

                            var sonai = CompareParamsByKey(khkkuh, sguiBaskParams);

                            AddChangedMember(id8, idx1, inetB, duen, doto, sonai, derivedElements);
                        }
                        else
                        {
                            var mianSawu = ToParamValues(sguiBaskParams, false);

                            AddDeletedMember(idx1, inetB, duen, mianSawu, derivedElements);
                        }
                    }

                    // Whatever remains in basks afterward has no job member with its mark.
                    basks.Remove(guit);
                }
            }

            foreach (var iik in basks)
            {
                var toLavbrDsbSintm = JoinNames(iik);

                ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        iik[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        inetB,
                        iik[0].Mark,
                        toLavbrDsbSintm,
                        "",
                        null,
                        null));

                var idx1 = ModelViewer.DiffMembers.Count - 1;

                // Leftover elements are deleted only inside the selected range. Those outside are
                // only shown.
                if (IsInsideRange(iik[0].Points))
                {
                    var sdgtSen = ConcatParams(iik.Select(k => k.Parameters).ToArray());
                    var derivedElements = iik.Select(k => k.Element).ToList();

                    var pbdjesu = ToParamValues(sdgtSen, false);

                    AddDeletedMember(idx1, inetB, toLavbrDsbSintm, pbdjesu, derivedElements);
                }
            }
        }

        /// <summary>
        /// Carries the user's manual offset on an existing element over to the new geometry, so a
        /// sync does not snap the element back onto the grid.
        /// </summary>
        private static void ApplyOffset(ref List<FoundationBuilder.ParamEntry> configParams, List<FoundationBuilder.ParamEntry> sguiBaskParams, EnumBuzaiType sentype5, int index)
        {
            if (!AppState.Settings.Changes.IncludeSmz)
            {
                return;
            }

            // For columns, the offset is the planar distance from the existing base point to the
            // existing top position. An offset within 10 counts as none. The new end points and
            // tops are shifted by that offset, and the tops keep their own heights.
            if (sentype5 == EnumBuzaiType.柱)
            {
                var basePoints = (List<XYZ>)sguiBaskParams.Find(k => k.paramNameText == StringTable.TextEta()).Values[0];

                var offset = GeometryFuncs.GeometryUtils.ToVector3D(((List<Vector3D>)sguiBaskParams.Find(k => k.paramNameText == StringTable.TextUpsilon()).Values[0]).Select(k => k.ToXYZ()).ToList().ToXY()[0] - basePoints[0]);

                if (offset.IsNear(new Vector3D(0, 0, 0), 10))
                {
                    return;
                }

                var points = (List<XYZ>)configParams.Find(k => k.paramNameText == StringTable.TextEta()).Values[0];
                var endParam = configParams.Find(k => k.paramNameText == StringTable.TextZeta());
                var heightParam = configParams.Find(k => k.paramNameText == StringTable.TextUpsilon());

                var heights = (List<Vector3D>)heightParam.Values[0];

                var ends = new Vector3D[]
                {
                    GeometryFuncs.GeometryUtils.ToVector3D(points[0]).ToPlanar() + offset,
                    GeometryFuncs.GeometryUtils.ToVector3D(points[1]).ToPlanar() + offset
                };

                var tops = new Vector3D[]
                {
                    GeometryFuncs.GeometryUtils.ToVector3D(points[0]).ToPlanar() + heights[0].z * new Vector3D(0, 0, 1) + offset,
                    GeometryFuncs.GeometryUtils.ToVector3D(points[1]).ToPlanar() + heights[1].z * new Vector3D(0, 0, 1) + offset
                };

                endParam.Entries = new List<(string, object)> { (StringTable.TextZeta(), ends) };
                heightParam.Entries = new List<(string, object)> { (StringTable.TextUpsilon(), tops) };

                return;
            }

            // For linear members, start and end offsets are measured separately after both lines
            // are put in the same direction. Offsets within 1 count as none.
            var baseLine = (List<XYZ>)sguiBaskParams.Find(k => k.paramNameText == StringTable.TextEta()).Values[0];

            var targetLine = ((List<Vector3D>)sguiBaskParams.Find(k => k.paramNameText == StringTable.TextZeta()).Values[0]).Select(k => k.ToXYZ()).ToList();

            AlignEndpoints(baseLine, ref targetLine);

            var startOffset = targetLine[0] - baseLine[0];
            var endOffset = targetLine[1] - baseLine[1];

            if (GeometryFuncs.GeometryUtils.IsAlmostEqual(startOffset, new XYZ(), 1) && GeometryFuncs.GeometryUtils.IsAlmostEqual(endOffset, new XYZ(), 1))
            {
                return;
            }

            var configLine = (List<XYZ>)configParams.Find(k => k.paramNameText == StringTable.TextEta()).Values[0];

            // The new line is aligned to the existing base line so that each offset is added to
            // the matching end.
            AlignEndpoints(baseLine, ref configLine);

            var endsParam = configParams.Find(k => k.paramNameText == StringTable.TextZeta());

            var movedStart = configLine[0] + startOffset;
            var movedEnd = configLine[1] + endOffset;

            var moved = new List<XYZ> { movedStart, movedEnd }.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList();

            endsParam.Entries = new List<(string, object)> { (StringTable.TextZeta(), moved) };
        }

        /// <summary>
        /// Swaps points in place so that points[0] is the one nearer to basePoints[0]. Nothing
        /// happens unless both lists hold exactly two points.
        /// </summary>
        private static void AlignEndpoints(List<XYZ> basePoints, ref List<XYZ> points)
        {
            if (basePoints.Count != 2 || points.Count != 2)
            {
                return;
            }

            double toFirst = basePoints[0].DistanceTo(points[0]);
            double toSecond = basePoints[0].DistanceTo(points[1]);

            if (toFirst > toSecond)
            {
                var first = GeometryFuncs.GeometryUtils.CopyPoint(points[0]);
                points[0] = GeometryFuncs.GeometryUtils.CopyPoint(points[1]);
                points[1] = GeometryFuncs.GeometryUtils.CopyPoint(first);
            }
        }

        private static void ComparePanelMembers(EnumBuzaiType kiso)
        {
            var nerbaks = kiso == EnumBuzaiType.スラブ ? FrameBuilder.Members.Where(k => k.IsSlab).ToList()
                : kiso == EnumBuzaiType.ブレース ? FrameBuilder.Members.Where(k => k.IsBrace).ToList()
                : kiso == EnumBuzaiType.壁 ? FrameBuilder.Members.Where(k => k.IsWall).ToList()
                : new List<FrameBuilder.FrameMember>();

            List<RevitModelHelper.MemberRecord> basks = kiso == EnumBuzaiType.スラブ ? CurrentGroups.SlabFrames.Select(k => k).ToList()
                : kiso == EnumBuzaiType.ブレース ? CurrentGroups.BraceFrames.Select(k => k).ToList()
                : kiso == EnumBuzaiType.壁 ? CurrentGroups.WallFrames.Select(k => k).ToList()
                : new List<RevitModelHelper.MemberRecord>();

            var avoidTwinKobetu = kiso == EnumBuzaiType.スラブ ? AppState.Settings.IncludeSlab : kiso == EnumBuzaiType.ブレース ? AppState.Settings.IncludeBrace : kiso == EnumBuzaiType.壁 ? AppState.Settings.IncludeWall : false;

            if (!(avoidTwinKobetu && AppState.Settings.Changes.IncludeDetails))
            {
                foreach (var baska in basks)
                {
                    var dato1 = JoinNames(new RevitModelHelper.MemberRecord[] { baska });

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        baska.Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        kiso,
                        baska.Mark,
                        dato1,
                        "",
                        null,
                        null));
                }

                return;
            }

            foreach (FrameBuilder.FrameMember nerbk in nerbaks)
            {
                var nerbkGuid = nerbk.Guid;
                var nerbkLev = nerbk.DisplayName;

                var idx = ModelViewer.Members.FindIndex(k => k.Name1 == nerbkGuid);

                var baskFilt = basks.Where(k => k.Mark == nerbkGuid).ToList();

                var nerbkParams = nerbk.Constraints.ToList();

                var allowSame = true;

                if (kiso == EnumBuzaiType.ブレース)
                {
                    // A brace allows the same cell only when its parameter equals the lookup text.
                    // A missing parameter compares as an empty string.
                    allowSame = ((string)nerbk.Constraints.Find(k => k.paramNameText == StringTable.TextEn())?.Values[0] ?? "") == StringTable.LookupText154();
                }

                //新規追加
                if (!baskFilt.Any())
                {
                    if (AddMemberByType(kiso, nerbk.Ends, allowSame))
                    {
                        var mhaakek1 = ToParamValues(nerbkParams, true);

                        AddCreatedMember(idx, kiso, nerbkLev, mhaakek1, new List<Element> { null });
                    }

                    continue;
                }

                var iiinose = baskFilt.Count > 1 ? FindNearestIndex(baskFilt, nerbk) : 0;

                //既存あり
                foreach (var eeee in baskFilt.Select((k, l) => (k, l)))
                {
                    var wkGui1 = eeee.k;
                    var ertto = eeee.l;

                    var doto = JoinNames(new RevitModelHelper.MemberRecord[] { wkGui1 });

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        wkGui1.Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        kiso,
                        wkGui1.Mark,
                        doto,
                        nerbk.LevelName,
                        nerbk.XAxisNames,
                        nerbk.YAxisNames));

                    var idx1 = ModelViewer.DiffMembers.Count - 1;

                    var wkParams = wkGui1.Parameters;
                    var tgGuid1 = new List<Element> { wkGui1.Element };

                    if (AddMemberByType(kiso, nerbk.Ends, allowSame))
                    {
                        if (ertto == iiinose)
                        {
                            var sou = CompareParamsByKey(nerbkParams, wkParams);

                            AddChangedMember(idx, idx1, kiso, nerbkLev, doto, sou, tgGuid1);
                        }
                        else
                        {
                            var sou = ToParamValues(wkParams, false);

                            AddDeletedMember(idx1, kiso, nerbkLev, sou, tgGuid1);
                        }
                    }

                    basks.Remove(wkGui1);
                }
            }

            foreach (var iik in basks)
            {
                var toLavbrDsbSintm = iik.Name;

                ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        iik.Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        kiso,
                        iik.Mark,
                        toLavbrDsbSintm,
                        "",
                        null,
                        null));

                var idx1 = ModelViewer.DiffMembers.Count - 1;

                if (IsInsideRange(iik.Points))
                {
                    var sdgtSen = iik.Parameters;

                    var tgGuid1 = new List<Element> { iik.Element };

                    var sou2 = ToParamValues(sdgtSen, false);

                    AddDeletedMember(idx1, kiso, toLavbrDsbSintm, sou2, tgGuid1);
                }
            }
        }

        private static void CompareFoundations()
        {
            var kiso = EnumBuzaiType.基礎;

            var nerbaks = FrameBuilder.Members.Where(k => k.IsFoundation).ToList();

            List<RevitModelHelper.MemberRecord[]> basks = CurrentGroups.FoundationGroups.Select(k => k).ToList();

            if (!(AppState.Settings.IncludeFootingBase && AppState.Settings.Changes.IncludeDetails))
            {
                foreach (var iik in basks)
                {
                    var toLavbrDsbSintm = JoinNames(iik);

                    ModelViewer.DiffMembers.Add(
                            new ModelViewer.StructMember(
                            iik[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                            kiso,
                            iik[0].Mark,
                            toLavbrDsbSintm,
                            "",
                            null,
                            null));
                }

                return;
            }

            foreach (FrameBuilder.FrameMember nerbk in nerbaks)
            {
                var nerbkGuid = nerbk.Guid;
                var nerbkLev = nerbk.DisplayName;

                var idx = ModelViewer.Members.FindIndex(k => k.Name1 == nerbkGuid);

                // Only groups headed by a foundation can match. Pile-only groups always end up as
                // leftovers.
                var baskFilt = basks.Where(k => k[0].Mark == nerbkGuid && k[0].Role == EnumKind.基礎).ToList();

                List<FoundationBuilder.ParamEntry> nerbkParams = nerbk.Constraints.ToList();

                //新規追加
                if (!baskFilt.Any())
                {
                    if (AddMemberByType(kiso, nerbk.Ends, true))
                    {
                        var mhaakek1 = ToParamValues(nerbkParams, true);

                        AddCreatedMember(idx, kiso, nerbkLev, mhaakek1, new List<Element> { null });
                    }

                    continue;
                }

                // The index is taken among same-mark groups by their first record, which is the
                // foundation.
                var iiinose = baskFilt.Count > 1 ? FindNearestIndex(baskFilt.Select(k => k[0]).ToList(), nerbk) : 0;

                //既存あり
                foreach (var eeee in baskFilt.Select((k, l) => (k, l)))
                {
                    var wkGui1 = eeee.k;
                    var ertto = eeee.l;

                    var doto = wkGui1[0].Name;

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        wkGui1[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        kiso,
                        wkGui1[0].Mark,
                        doto,
                        nerbk.LevelName,
                        nerbk.XAxisNames,
                        nerbk.YAxisNames));

                    var idx1 = ModelViewer.DiffMembers.Count - 1;

                    var wkParams = ConcatParams(wkGui1.Select(k => k.Parameters).ToArray());

                    var tgGuid1 = wkGui1.Select(k => k.Element).ToList();

                    if (AddMemberByType(kiso, nerbk.Ends, true))
                    {
                        if (ertto == iiinose)
                        {
                            var sou = CompareFoundationParams(nerbkParams, wkParams);

                            AddChangedMember(idx, idx1, kiso, nerbkLev, doto, sou, tgGuid1);
                        }
                        else
                        {
                            var sou = ToParamValues(wkParams, false);

                            AddDeletedMember(idx1, kiso, nerbkLev, sou, tgGuid1);
                        }
                    }

                    basks.Remove(wkGui1);
                }
            }

            foreach (var iik in basks)
            {
                var toLavbrDsbSintm = JoinNames(iik);

                ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        iik[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        kiso,
                        iik[0].Mark,
                        toLavbrDsbSintm,
                        "",
                        null,
                        null));

                var idx1 = ModelViewer.DiffMembers.Count - 1;

                if (IsInsideRange(iik[0].Points))
                {
                    var sdgtSen = ConcatParams(iik.Select(k => k.Parameters).ToArray());

                    var tgGuid1 = iik.Select(k => k.Element).ToList();

                    var sou2 = ToParamValues(sdgtSen, false);

                    AddDeletedMember(idx1, kiso, toLavbrDsbSintm, sou2, tgGuid1);
                }
            }
        }

        /// <summary>
        /// Splits a flat pile parameter list into groups, each starting at a marker entry. With
        /// markers at indexes 0 and 5 in a list of 9, the groups are [0..4] and [5..8]. Entries
        /// before the first marker belong to no group. A group without the position entry throws.
        /// </summary>
        internal static List<(List<FoundationBuilder.ParamEntry>, Vector3D)> SplitPileGroups(List<FoundationBuilder.ParamEntry> khkkuh)
        {
            var ret = new List<(List<FoundationBuilder.ParamEntry>, Vector3D)>();

            var iStart = khkkuh.Select((l, i) => (l, i)).Where(l => l.l.paramNameText == StringTable.Fragment4054Len8()).ToList();

            for (int i = 0; i < iStart.Count; i++)
            {
                var strt = iStart[i].i;
                var end = (i == (iStart.Count - 1)) ? khkkuh.Count : iStart[i + 1].i;

                List<FoundationBuilder.ParamEntry> klut1 = khkkuh.Skip(strt).Take(end - strt).ToList();

                var einiig = (Vector3D)klut1.Find(k => k.paramNameText == StringTable.TextEnUpper()).Values[0];

                ret.Add((klut1, einiig));
            }

            return ret;
        }

        /// <summary>
        /// Foundation bodies are compared key by key. Pile groups are then paired in order: the
        /// first new group with the first existing group, and so on. Existing groups left over are
        /// reported with their current values only, and new groups beyond the existing count are
        /// reported as additions. For example, 3 new against 2 existing gives 2 comparisons plus 1
        /// addition.
        /// </summary>
        private static List<MemberRegistry.ParamValue> CompareFoundationParams(List<FoundationBuilder.ParamEntry> deste, List<FoundationBuilder.ParamEntry> seki)
        {
            var sm = deste.Where(k => k.Kind == EnumKind.基礎).ToList();
            var se = seki.Where(k => k.Kind == EnumKind.基礎).ToList();

            var ret = CompareParamsByKey(sm, se);

            var piles = deste.Where(k => k.Kind == EnumKind.杭).ToList();
            var basePiles = seki.Where(k => k.Kind == EnumKind.杭).ToList();

            var pileGroups = SplitPileGroups(piles);
            var baseGroups = SplitPileGroups(basePiles);

            var baseCount = baseGroups.Count();

            foreach (var sirKui in pileGroups)
            {
                if (baseGroups.Any())
                {
                    var matched = baseGroups[0];

                    ret.AddRange(CompareParamsByKey(sirKui.Item1, matched.Item1));

                    // Each existing group is consumed once, so the next new group pairs with the
                    // next existing one.
                    baseGroups.RemoveAt(0);
                }
            }

            foreach (var rest in baseGroups)
            {
                ret.AddRange(ToParamValues(rest.Item1, false));
            }

            // This starts at the existing count taken before consumption, so it covers exactly the
            // new groups that had no partner.
            for (int y = baseCount; y < pileGroups.Count; y++)
            {
                ret.AddRange(ToParamValues(pileGroups[y].Item1, true));
            }

            return ret;
        }

        /// <summary>
        /// Keys are (param type, name, kind), with duplicates removed. A key found only in the
        /// first list is not reported at all. A key found only in the second list is reported with
        /// no new value. When both sides have the key, the hidden flag comes from the first list.
        /// </summary>
        private static List<MemberRegistry.ParamValue> CompareParamsByKey(List<FoundationBuilder.ParamEntry> deste, List<FoundationBuilder.ParamEntry> seki)
        {
            var ret = new List<MemberRegistry.ParamValue>();

            var keys = deste.Concat(seki).ToList().Select(k => (Type: k.ParamType, Name: k.paramNameText, Kind: k.Kind)).Distinct().ToList();

            foreach (var key in keys)
            {
                var own = deste.Find(k => k.ParamType == key.Type && k.paramNameText == key.Name && k.Kind == key.Kind);
                var other = seki.Find(k => k.ParamType == key.Type && k.paramNameText == key.Name && k.Kind == key.Kind);

                if (own != null && other != null)
                {
                    ret.Add(new MemberRegistry.ParamValue(key.Name, other.Values, own.Entries.First().Item2, key.Type, !own.IncludeInExport, key.Kind.ToDiffEnum()));
                }
                else if (other != null)
                {
                    ret.Add(new MemberRegistry.ParamValue(key.Name, other.Values, null, key.Type, !other.IncludeInExport, key.Kind.ToDiffEnum()));
                }
            }

            return ret;
        }

        /// <summary>
        /// When the flag is true, only the new value is filled, as for a member to be added. When
        /// it is false, only the current value is filled, as for a member to be deleted.
        /// </summary>
        private static List<MemberRegistry.ParamValue> ToParamValues(List<FoundationBuilder.ParamEntry> desu, bool seki)
        {
            var ret = new List<MemberRegistry.ParamValue>();

            if (seki)
            {
                foreach (var ss in desu)
                {
                    ret.Add(new MemberRegistry.ParamValue(ss.paramNameText, null, ss.Entries.First().Item2, ss.ParamType, !ss.IncludeInExport, ss.Kind.ToDiffEnum()));
                }
            }
            else
            {
                foreach (var ss in desu)
                {
                    ret.Add(new MemberRegistry.ParamValue(ss.paramNameText, ss.Values, null, ss.ParamType, !ss.IncludeInExport, ss.Kind.ToDiffEnum()));
                }
            }

            return ret;
        }

        #endregion

        #region 下請　配置諸やり方

        /// <summary>
        /// Groups existing frame elements by mark. A pair of one RC and one S element always
        /// becomes a single group with RC first. Any other pair is split into two single groups.
        /// </summary>
        private static List<RevitModelHelper.MemberRecord[]> GroupByGuid(List<RevitModelHelper.MemberRecord> SbStart, bool seki = false)
        {
            var ret2 = new List<RevitModelHelper.MemberRecord[]>();

            void AddSingle(RevitModelHelper.MemberRecord record)
            {
                ret2.Add(new RevitModelHelper.MemberRecord[] { record });
            }

            foreach (var guid in SbStart.Select(k => k.Mark).Distinct().ToList())
            {
                var SbLs = SbStart.Where(k => k.Mark == guid).ToList();

                if (SbLs.Count == 1)
                {
                    AddSingle(SbLs[0]);
                }
                else if (SbLs.Count == 2)
                {
                    if (SbLs[0].Role == EnumKind.RC && SbLs[1].Role == EnumKind.S)
                    {
                        ret2.Add(new RevitModelHelper.MemberRecord[] { SbLs[0], SbLs[1] });
                    }
                    else if (SbLs[0].Role == EnumKind.S && SbLs[1].Role == EnumKind.RC)
                    {
                        ret2.Add(new RevitModelHelper.MemberRecord[] { SbLs[1], SbLs[0] });
                    }
                    else
                    {
                        AddSingle(SbLs[0]);
                        AddSingle(SbLs[1]);
                    }
                }
                else
                {
                    // With three or more elements sharing a mark, each RC element is paired with
                    // the first unused steel element whose two end points both lie within the RC
                    // half-width, matched in either direction. Each steel element is used at most
                    // once. Unmatched elements become single groups.
                    var rcs = SbLs.Where(k => k.Role == EnumKind.RC).ToList();
                    var steels = SbLs.Where(k => k.Role == EnumKind.S).ToList();

                    foreach (var rc in rcs)
                    {
                        // Beam groups use the beam section width. Column groups use the largest
                        // column dimension.
                        var distSb = seki ? GetMaxHalfWidth((FamilyInstance)rc.Element) : GetHalfWidth((FamilyInstance)rc.Element);

                        var kanou = false;

                        foreach (var steel in steels)
                        {
                            if (rc.Points[0].DistanceTo(steel.Points[0]) < distSb && rc.Points[1].DistanceTo(steel.Points[1]) < distSb
                                || rc.Points[0].DistanceTo(steel.Points[1]) < distSb && rc.Points[1].DistanceTo(steel.Points[0]) < distSb)
                            {
                                kanou = true;

                                ret2.Add(new RevitModelHelper.MemberRecord[] { rc, steel });

                                steels.Remove(steel);

                                break;
                            }
                        }

                        if (!kanou)
                        {
                            ret2.Add(new RevitModelHelper.MemberRecord[] { rc });
                        }
                    }

                    foreach (var steel in steels)
                    {
                        ret2.Add(new RevitModelHelper.MemberRecord[] { steel });
                    }
                }
            }

            return ret2;
        }

        /// <summary>
        /// Half of the largest value found among the square-column and round-column size parameters
        /// on the symbol. For example, a 600 by 800 section gives 400.
        /// </summary>
        internal static double GetHalfWidth(FamilyInstance sethetab)
        {
            var fs64 = sethetab.Symbol;

            var lengh = 0.0;

            foreach (var fa in new List<int>() { 0, 1, 2 })
            {
                var paramNames = fa == 1 ? MappingTable.MappingsByFamily[(EnumFamily.RC角柱, EnumMappingBuzai.RC柱)].ComponentLists[StringTable.TextBarredO()].Item1 : fa == 0 ? MappingTable.MappingsByFamily[(EnumFamily.RC角柱, EnumMappingBuzai.RC柱)].ComponentLists[StringTable.TextVe()].Item1 : MappingTable.MappingsByFamily[(EnumFamily.RC円柱, EnumMappingBuzai.RC柱)].ComponentLists[StringTable.TextIe()].Item1;

                foreach (var left4 in paramNames)
                {
                    lengh = Math.Max(lengh, RevitModelHelper.GetParameterNumberByName(fs64, left4, false));
                }
            }

            return lengh / 2;
        }

        /// <summary>
        /// Only small-beam mappings are searched, because the flag is fixed to false. When several
        /// families share the symbol's family name, the last match wins.
        /// </summary>
        internal static double GetMaxHalfWidth(FamilyInstance amfiat)
        {
            var me = amfiat.Symbol;

            var fns = me.FamilyName;

            var soubok = false;

            var ols3 = soubok ? EnumMappingBuzai.S梁 : EnumMappingBuzai.S小梁;

            MappingTable.MappingEntry sbSiro = null;

            foreach (EnumFamily inextFamis in Enum.GetValues(typeof(EnumFamily)))
            {
                if (inextFamis.GetMappintBuzai(soubok) == ols3 && MappingTable.MappingsByFamily.ContainsKey((inextFamis, ols3)))
                {
                    var sirTf = MappingTable.MappingsByFamily[(inextFamis, ols3)];

                    if (sirTf.FamilyName == fns)
                    {
                        sbSiro = sirTf;
                    }
                }
            }

            if (sbSiro == null)
            {
                // Used when the family is not in the mapping table, so matching still has a
                // tolerance.
                return 400;
            }

            var lengh = 0.0;

            foreach (var fa in new List<int>() { 0, 1 })
            {
                var paramNames = fa == 0 ? sbSiro.ComponentLists[StringTable.TextVe()].Item1 : sbSiro.ComponentLists[StringTable.TextBarredO()].Item1;

                foreach (var left4 in paramNames)
                {
                    lengh = Math.Max(lengh, RevitModelHelper.GetParameterNumberByName(me, left4, false));
                }
            }

            return lengh / 2;
        }

        /// <summary>
        /// Groups foundation records by mark, with the foundation first and its piles after it.
        /// Piles that share a mark with no foundation become single groups. When several
        /// foundations share a mark, each pile goes to the nearest foundation by first point, and
        /// on a tie the earlier foundation is used.
        /// </summary>
        private static List<RevitModelHelper.MemberRecord[]> GroupFoundations(List<RevitModelHelper.MemberRecord> kiso)
        {
            var ret2 = new List<RevitModelHelper.MemberRecord[]>();

            void AddFoundationGroup(RevitModelHelper.MemberRecord foundation, List<RevitModelHelper.MemberRecord> piles)
            {
                var group = new List<RevitModelHelper.MemberRecord>();

                if (foundation != null)
                {
                    group.Add(foundation);
                }

                if (piles != null)
                {
                    group.AddRange(piles);
                }

                ret2.Add(group.ToArray());
            }

            foreach (var guid in kiso.Select(k => k.Mark).Distinct().ToList())
            {
                var bsiT2 = kiso.Where(k => k.Mark == guid).ToList();
                var foundations = bsiT2.Where(k => k.Role == EnumKind.基礎).ToList();
                var piles = bsiT2.Where(k => k.Role == EnumKind.杭).ToList();

                if (foundations.Count == 1)
                {
                    AddFoundationGroup(foundations[0], piles);
                }
                else if (foundations.Count == 0)
                {
                    foreach (var pile in piles)
                    {
                        ret2.Add(new RevitModelHelper.MemberRecord[] { pile });
                    }
                }
                else
                {
                    var groups = foundations.Select(k => (Foundation: k, Piles: new List<RevitModelHelper.MemberRecord>())).ToList();

                    foreach (var pile in piles)
                    {
                        var distList = groups.Select(k => k.Foundation.Points[0].DistanceTo(pile.Points[0])).ToList();

                        var minDist = distList.Min();

                        var nearest = distList.FindIndex(k => k == minDist);

                        groups[nearest].Piles.Add(pile);
                    }

                    foreach (var group in groups)
                    {
                        AddFoundationGroup(group.Foundation, group.Piles);
                    }
                }
            }

            return ret2;
        }

        #endregion

        /// <summary>
        /// Checks for duplicate type names. Walls and slabs are skipped. Every other change yields
        /// a triple of type name, RC family value and S family value, and duplicate triples are
        /// collapsed. If one type name is left with more than one triple, two different family
        /// combinations would be written under one name, so the run is refused. For example,
        /// ("G1","A","B") and ("G1","A","C") make G1 an error.
        /// </summary>
        internal static bool ValidateNoDuplicates()
        {
            bool result = true;

            var errFgoList = new List<string>();

            var entries = new List<(string, string, string)>();

            foreach (var change in MemberRegistry.Changes)
            {
                if (change.BuzaiType != EnumBuzaiType.壁 && change.BuzaiType != EnumBuzaiType.スラブ)
                {
                    var steelParam = change.Params.Find(p => p.Kind == DiffCommon.EnumParamKind.S);
                    var rcParam = change.Params.Find(p => !(p.Kind == DiffCommon.EnumParamKind.S));

                    string rcFName;
                    string sFName;
                    string typeName;

                    if (change.State == DiffCommon.EnumState.変更)
                    {
                        if (change.IsNameChanged)
                        {
                            rcFName = rcParam == null ? "" : (string)rcParam.Value;
                            sFName = steelParam == null ? "" : (string)steelParam.Value;
                            typeName = change.CodePrefix;
                        }
                        else
                        {
                            rcFName = rcParam == null ? "" : rcParam.Args != null ? (string)rcParam.Args[0] : (string)rcParam.Value;
                            sFName = steelParam == null ? "" : steelParam.Args != null ? (string)steelParam.Args[0] : (string)steelParam.Value;
                            typeName = change.CodeSuffix;
                        }
                    }
                    else if (change.State == DiffCommon.EnumState.追加)
                    {
                        // Additions the user has not flagged are left out of the check.
                        if (!change.IsFlagChanged)
                        {
                            continue;
                        }

                        rcFName = rcParam == null ? "" : (string)rcParam.Value;
                        sFName = steelParam == null ? "" : (string)steelParam.Value;
                        typeName = change.CodePrefix;
                    }
                    else
                    {
                        // Deletions that will actually be carried out are skipped. An element that
                        // is kept keeps its current name, so it stays in the check.
                        if (change.IsDeleted)
                        {
                            continue;
                        }

                        rcFName = rcParam == null ? "" : (string)rcParam.Args[0];
                        sFName = steelParam == null ? "" : (string)steelParam.Args[0];
                        typeName = change.CodeSuffix;
                    }

                    if (!entries.Any(e => e.Item1 == typeName && e.Item2 == rcFName && e.Item3 == sFName))
                    {
                        entries.Add((typeName, rcFName, sFName));
                    }
                }
            }

            foreach (var fgo in entries.Select(e => e.Item1).Distinct().ToList())
            {
                if (entries.Count(e => e.Item1 == fgo) > 1)
                {
                    errFgoList.Add(fgo);
                }
            }

            if (errFgoList.Any())
            {
                string message = StringTable.LookupText151() + errFgoList.ConcatWith(StringTable.TextYu()) + StringTable.LookupText152();

                // The extra hint is only added when a clashing name belongs to a member that is
                // pending deletion.
                if (MemberRegistry.Changes.Any(c => errFgoList.Contains(c.CodeSuffix) && c.State == DiffCommon.EnumState.削除))
                {
                    message += StringTable.LookupText153();
                }

                MessageBox.Show(message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);

                result = false;
            }

            return result;
        }

        /// <summary>
        /// The order matters. Grids and levels come before types, types before members, because
        /// placement refers to levels and types. The return values of the steps are not checked,
        /// since each step shows its own error. Elapsed time and the log are shown only on success.
        /// </summary>
        internal static bool RunFullSync()
        {
            var ret5 = true;

            DateTime s1 = DateTime.Now;

            var tg7 = new TransactionGroup(RevitModelHelper.Document, StringTable.LookupText140());
            tg7.Start();

            try
            {
                using (var frm = new FrmProgressBar(StringTable.LookupText141(), "", 4, "", ""))
                {
                    frm.Show();

                    // Shared parameters are added only for this transfer type.
                    if (AppState.CurrentTransType == EnumTransType.梓_差分更新)
                    {
                        FoundationBuilder.TryAddSharedParametersInTransaction();
                    }

                    frm.AdvanceProgress(1, StringTable.LookupText142(), "", "");
                    RecreateGrids();

                    frm.AdvanceProgress(2, StringTable.LookupText143(), "", "");
                    UpdateLevels();

                    frm.AdvanceProgress(3, StringTable.LookupText144(), "", "");
                    ImportTypes();

                    frm.AdvanceProgress(4, StringTable.LookupText145(), "", "");
                    ApplyMembers();

                    FoundationBuilder.InitializeProjectParameters();

                    frm.Close();
                }
            }
            catch (Exception ex)
            {
                CommonHelpers.LogException(ex, "");

                MessageBox.Show(StringTable.LookupText146() + ex.Message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);

                ret5 = false;
            }

            tg7.Assimilate();

            if (ret5)
            {
                DateTime dt = DateTime.Now;

                TimeSpan dt_procend = dt.Subtract(s1);

                LogBuilder.AddEntry(EnumLogType.変換時間, $"{StringTable.LookupText147()}{dt_procend.Hours}{StringTable.LookupText148()}{dt_procend.Minutes}{StringTable.LookupText149()}{dt_procend.Seconds}{StringTable.LookupText150()}", "", "");

                using (FrmLog frmLog = new FrmLog(AppState.CurrentTransType == EnumTransType.差分変換 ? EnumLog.差分インポート_部材変換後 : EnumLog.差分インポート_部材変換後_梓, AppState.CurrentTransType))
                {
                    frmLog.ShowDialog();
                }
            }

            return ret5;
        }

        #region 部材作成

        /// <summary>
        /// An index of -1 marks a side with no counterpart: no existing element for an addition, no
        /// job member for a deletion.
        /// </summary>
        internal static void AddCreatedMember(int mfIndex, EnumBuzaiType eBuzai1, string buzaiKey, List<MemberRegistry.ParamValue> ats, List<Element> eles)
        {
            MemberRegistry.Changes.Add(new MemberRegistry.MemberChange(mfIndex, -1, eBuzai1, buzaiKey, "", DiffCommon.EnumState.追加, false, false, false, false, false, false, false, false, false, ats, eles));
        }

        internal static void AddDeletedMember(int mfIndex, EnumBuzaiType eBuzai1, string buzaiKey, List<MemberRegistry.ParamValue> ats, List<Element> eles)
        {
            MemberRegistry.Changes.Add(new MemberRegistry.MemberChange(-1, mfIndex, eBuzai1, "", buzaiKey, DiffCommon.EnumState.削除, false, false, false, false, false, false, false, false, true, ats, eles));
        }

        internal static void AddChangedMember(int mfIndex, int toaIndex, EnumBuzaiType eBuzai1, string buzaiKey, string bsoid, List<MemberRegistry.ParamValue> ats, List<Element> eles)
        {
            MemberRegistry.Changes.Add(new MemberRegistry.MemberChange(mfIndex, toaIndex, eBuzai1, buzaiKey, bsoid, DiffCommon.EnumState.変更, false, false, false, false, false, false, false, false, false, ats, eles));
        }

        #endregion

        #region インポート

        /// <summary>
        /// Creates or updates the member types. Each family runs in its own try block, so one
        /// failing family does not block the others in the same transaction.
        /// </summary>
        private static bool ImportTypes()
        {
            var txn1 = new Transaction(RevitModelHelper.Document, StringTable.LookupText138());

            var ret21 = true;

            txn1.Start();

            try
            {
                foreach (var moApMotLibrary in MemberRegistry.Records)
                {
                    foreach (var mokuKat in moApMotLibrary.ExtraInfo.Families)
                    {
                        try
                        {
                            var obie = mokuKat.Family;

                            var aKen = MappingTable.MappingsByFamily[(obie, obie.GetMappintBuzai(moApMotLibrary.ExtraInfo.BuzaiType.IsBeam()))];

                            string spu = moApMotLibrary.ExtraInfo.Code;

                            Element hus = null;

                            if (moApMotLibrary.BuzaiType == EnumBuzaiType.柱 || moApMotLibrary.BuzaiType == EnumBuzaiType.梁 || moApMotLibrary.BuzaiType == EnumBuzaiType.小梁 || moApMotLibrary.BuzaiType == EnumBuzaiType.ブレース || moApMotLibrary.BuzaiType == EnumBuzaiType.基礎)
                            {
                                var family1 = RevitModelHelper.FindFamilyByName(aKen.FamilyName);

                                hus = RevitModelHelper.FindFamilySymbolByName(family1, moApMotLibrary.ExtraInfo.Code);

                                if (hus == null)
                                {
                                    // A missing symbol is made by duplicating the family's first
                                    // symbol under the new code.
                                    hus = RevitModelHelper.DuplicateFirstFamilySymbol(family1, moApMotLibrary.ExtraInfo.Code);
                                }
                            }
                            else if (moApMotLibrary.BuzaiType == EnumBuzaiType.壁)
                            {
                                if (moApMotLibrary.State == DiffCommon.EnumState.追加)
                                {
                                    hus = RevitModelHelper.DuplicateDefaultWallType(spu);
                                }
                                else if (moApMotLibrary.State == DiffCommon.EnumState.変更)
                                {
                                    hus = RevitModelHelper.FindWallTypeByName(spu);
                                }
                            }
                            else if (moApMotLibrary.BuzaiType == EnumBuzaiType.スラブ)
                            {
                                if (moApMotLibrary.State == DiffCommon.EnumState.追加)
                                {
                                    hus = RevitModelHelper.DuplicateDefaultFloorType(spu);
                                }
                                else if (moApMotLibrary.State == DiffCommon.EnumState.変更)
                                {
                                    hus = RevitModelHelper.FindFloorTypeByName(spu);
                                }
                            }

                            var params1 = mokuKat.Parameters;

                            //新規
                            if (moApMotLibrary.State == DiffCommon.EnumState.追加)
                            {
                                foreach (var movieKa in params1)
                                {
                                    movieKa.ApplyToElement(hus);
                                }
                            }
                            //変更
                            else if (moApMotLibrary.State == DiffCommon.EnumState.変更)
                            {
                                // Steps 0, 1 and 2 map the three flags onto type, instance and
                                // common parameters. Only the flagged groups are written.
                                for (int i = 0; i <= 2; i++)
                                {
                                    bool eq;

                                    switch (i)
                                    {
                                        case 0:
                                            eq = moApMotLibrary.IsFlagged;
                                            break;
                                        case 1:
                                            eq = moApMotLibrary.IsFixed;
                                            break;
                                        default:
                                            eq = moApMotLibrary.IsLinked;
                                            break;
                                    }

                                    if (eq)
                                    {
                                        var hayai = i == 0 ? EnumParamType.byType : i == 1 ? EnumParamType.byInstance : EnumParamType.Common;

                                        foreach (var boo in params1.Where(k => k.ParamType == hayai).ToList())
                                        {
                                            boo.ApplyToElement(hus);
                                        }
                                    }
                                }
                            }

                            if (moApMotLibrary.BuzaiType == EnumBuzaiType.壁)
                            {
                                FoundationBuilder.SetWallLayer(hus, moApMotLibrary.Parameters, moApMotLibrary.IsFlagged, moApMotLibrary.IsFixed || moApMotLibrary.State == DiffCommon.EnumState.追加);
                            }
                            else if (moApMotLibrary.BuzaiType == EnumBuzaiType.スラブ)
                            {
                                FoundationBuilder.SetSlabLayer(hus, moApMotLibrary.Parameters, moApMotLibrary.IsFlagged, moApMotLibrary.IsFixed || moApMotLibrary.State == DiffCommon.EnumState.追加);
                            }
                        }
                        catch (Exception ex)
                        {
                            CommonHelpers.LogException(ex, "");
                        }
                    }
                }

                txn1.Commit();
            }
            catch (Exception ex)
            {
                ret21 = false;

                ConfigFormHandler.ShowErrorMessage(StringTable.LookupText139(), ex);
                txn1.RollBack();
            }

            return ret21;
        }

        private static bool ApplyMembers()
        {
            var tg = new Transaction(RevitModelHelper.Document, StringTable.LookupText136());

            var ret1 = true;

            tg.Start();
            try
            {
                FoundationBuilder.ResolveCoverType();

                // Joins are disallowed at column ends before any existing column is changed or
                // deleted.
                foreach (var paritl in MemberRegistry.Changes.Where(k => k.BuzaiType == EnumBuzaiType.柱 && !(k.State == DiffCommon.EnumState.追加)))
                {
                    foreach (var sibat in paritl.Elements)
                    {
                        RevitModelHelper.DisallowJoinsAtEnds((FamilyInstance)sibat);
                    }
                }

                // Only flagged additions are placed. Columns and beams write both RC and S halves,
                // and each write returns early if that half does not exist.
                foreach (var added in MemberRegistry.Changes.Where(k => k.State == DiffCommon.EnumState.追加 && k.IsFlagChanged))
                {
                    if (added.BuzaiType == EnumBuzaiType.柱 || added.BuzaiType == EnumBuzaiType.梁 || added.BuzaiType == EnumBuzaiType.小梁)
                    {
                        WriteMember(added, EnumKind.RC);
                        WriteMember(added, EnumKind.S);
                    }
                    else
                    {
                        WriteMember(added, EnumKind.no);
                    }
                }

                foreach (var mufuS in MemberRegistry.Changes.Select((k, i) => (k, i)))
                {
                    var sirAeTypeB = mufuS.k;

                    if (sirAeTypeB.State == DiffCommon.EnumState.変更)
                    {
                        // A failing update leaves that member as it is and moves on to the next
                        // one.
                        try
                        {
                            switch (sirAeTypeB.BuzaiType)
                            {
                                case EnumBuzaiType.柱:
                                    FoundationBuilder.SyncFrameMembers(sirAeTypeB);
                                    break;
                                case EnumBuzaiType.梁:
                                case EnumBuzaiType.小梁:
                                    FoundationBuilder.PlaceSecondaryBeams(sirAeTypeB);
                                    break;
                                case EnumBuzaiType.ブレース:
                                    FoundationBuilder.UpdateFamilyInstance(sirAeTypeB);
                                    break;
                                case EnumBuzaiType.壁:
                                    FoundationBuilder.ApplyWallData(sirAeTypeB);
                                    break;
                                case EnumBuzaiType.スラブ:
                                    FoundationBuilder.ApplyFloorRequest(sirAeTypeB);
                                    break;
                                case EnumBuzaiType.基礎:
                                    FoundationBuilder.UpdatePileGroup(sirAeTypeB);
                                    break;
                            }
                        }
                        catch
                        {
                        }
                    }
                }

                // Deletions run last, after every placement and update, and only for those the
                // user confirmed.
                foreach (var mufuS in MemberRegistry.Changes.Where(k => k.State == DiffCommon.EnumState.削除 && k.IsDeleted))
                {
                    switch (mufuS.BuzaiType)
                    {
                        case EnumBuzaiType.柱:
                        case EnumBuzaiType.梁:
                        case EnumBuzaiType.小梁:
                        case EnumBuzaiType.ブレース:
                            foreach (var b in mufuS.Elements)
                            {
                                RevitModelHelper.DeleteWithAnalytical(b);
                            }
                            break;
                        case EnumBuzaiType.壁:
                        case EnumBuzaiType.スラブ:
                            // Walls and slabs hold a single element. A foundation deletes only its
                            // first element.
                            RevitModelHelper.DeleteWithAnalyticalPanel(mufuS.Elements[0]);
                            break;
                        case EnumBuzaiType.基礎:
                            RevitModelHelper.Document.Delete(mufuS.Elements[0].Id);
                            break;
                    }
                }

                tg.Commit();
            }
            catch (Exception ex)
            {
                ret1 = false;

                ConfigFormHandler.ShowErrorMessage(StringTable.LookupText137(), ex);

                tg.RollBack();
            }

            return ret1;
        }

        /// <summary>
        /// Places one added member from the job data. The job member is found by the GUID
        /// parameter, and an empty GUID places nothing. Indexing throws if no job member carries
        /// the GUID.
        /// </summary>
        internal static void WriteMember(MemberRegistry.MemberChange kssiko, EnumKind yougoso = EnumKind.no)
        {
            var guidTb = (string)(kssiko.Params.Find(p => p.Name == StringTable.TextTheta())?.ValueOutput ?? "");

            if (guidTb == "")
            {
                return;
            }

            var clmTbs = FrameBuilder.Members.Where(m => m.Guid == guidTb).ToList();
            var clmSB = clmTbs[0];

            if (kssiko.BuzaiType == EnumBuzaiType.柱 || kssiko.BuzaiType == EnumBuzaiType.梁 || kssiko.BuzaiType == EnumBuzaiType.小梁)
            {
                clmSB = clmTbs.Find(m => m.Kind == yougoso);

                if (clmSB == null)
                {
                    return;
                }
            }

            switch (kssiko.BuzaiType)
            {
                case EnumBuzaiType.柱:
                    {
                        CCCSTAxStructure sta = clmSB.MemberType == EnumBuzai.柱 ? GarroLor.JobData.CCCSTA[clmSB.TypeIndex] : clmSB.MemberType == EnumBuzai.間柱 ? GarroLor.JobData.PPPSTA[clmSB.TypeIndex] : GarroLor.JobData.FCCSTA[clmSB.TypeIndex];

                        bool isStud = clmSB.MemberType == EnumBuzai.間柱;
                        bool isFoundationColumn = clmSB.MemberType == EnumBuzai.基礎柱;

                        if (clmSB.Kind == EnumKind.RC)
                        {
                            var szTypeUpDown = (double)clmSB.Constraints.Find(p => p.paramNameText == StringTable.TextKaC())?.Values[0];

                            // Studs and foundation columns use a default cover of 40 on every
                            // side. Ordinary columns take cover from their section.
                            var cover = (40.0, 40.0, 40.0, 40.0, 40.0);

                            if (!isStud && !isFoundationColumn)
                            {
                                var hai = GarroLor.JobData.CChai[clmSB.SectionIndex];

                                cover = (hai.Kbr.U, hai.Kbr.D, hai.Kbr.R, hai.Kbr.L, hai.Kbr.M);
                            }

                            FoundationBuilder.PlaceRcColumn(clmSB.Ends[0], clmSB.Ends[1], szTypeUpDown, guidTb, cover, sta, out _, isStud, isFoundationColumn);

                            return;
                        }

                        if (clmSB.Kind == EnumKind.S)
                        {
                            double angle = isStud ? JobLoader.GetAnglePattern(sta, GarroLor.SetDataClass.SetCCChai(GarroLor.JobData.PPhai[clmSB.SectionIndex]), false) : JobLoader.GetAnglePattern(sta, GarroLor.JobData.CChai[clmSB.SectionIndex], false);

                            bool hasJoint = !isStud && GarroLor.JobData.CChai[clmSB.SectionIndex].Joint.Flag == 1;

                            double jointPos = isStud ? 0 : GarroLor.JobData.CChai[clmSB.SectionIndex].Joint.Pos;

                            FoundationBuilder.PlaceSteelColumn(clmSB.Ends[0], clmSB.Ends[1], angle, guidTb, hasJoint, jointPos, sta, isStud, false);

                            return;
                        }

                        break;
                    }

                case EnumBuzaiType.梁:
                case EnumBuzaiType.小梁:
                    {
                        bool beam = kssiko.BuzaiType == EnumBuzaiType.小梁;

                        GGGSTAxStructure kubun = clmSB.MemberType == EnumBuzai.基礎大梁 ? GarroLor.JobData.FGGSTA[clmSB.TypeIndex] : (clmSB.MemberType == EnumBuzai.大梁 ? GarroLor.JobData.GGGSTA[clmSB.TypeIndex] : (clmSB.MemberType == EnumBuzai.片持基礎大梁 ? GarroLor.JobData.CFGSTA[clmSB.TypeIndex] : (clmSB.MemberType == EnumBuzai.片持大梁 ? GarroLor.JobData.CGGSTA[clmSB.TypeIndex] : (clmSB.MemberType == EnumBuzai.基礎小梁 ? GarroLor.JobData.FBBSTA[clmSB.TypeIndex] : (clmSB.MemberType == EnumBuzai.小梁 ? GarroLor.JobData.BBBSTA[clmSB.TypeIndex] : (clmSB.MemberType == EnumBuzai.片持基礎小梁 ? GarroLor.JobData.CFBSTA[clmSB.TypeIndex] : (clmSB.MemberType == EnumBuzai.片持小梁 ? GarroLor.JobData.CBBSTA[clmSB.TypeIndex] : null)))))));

                        var shozXK = (clmSB.MemberType == EnumBuzai.基礎大梁 || clmSB.MemberType == EnumBuzai.片持基礎大梁 || clmSB.MemberType == EnumBuzai.基礎小梁 || clmSB.MemberType == EnumBuzai.片持基礎小梁);

                        FoundationBuilder.ResolveFamilyPair(kubun, null, out EnumFamily rcFamily, out EnumFamily steelFamily, out EnumOCI oci1);

                        if (clmSB.Kind == EnumKind.RC)
                        {
                            var uiita = (double)clmSB.Constraints.Find(p => p.paramNameText == StringTable.TextKaC())?.Values[0];

                            var tnatk2 = 0.0;
                            var tnatu = 0.0;
                            var taktm = (40.0, 40.0, 40.0, 40.0);

                            var agmAuxzaiku = 0.0;
                            var kobetLu2 = 0.0;

                            if (!beam)
                            {
                                var xiGM = GarroLor.JobData.GGhai[clmSB.SectionIndex];

                                taktm = (xiGM.Kbr.U, xiGM.Kbr.D, xiGM.Kbr.R, xiGM.Kbr.L);

                                tnatk2 = xiGM.SUIHEIRC.S;
                                tnatu = xiGM.SUIHEIRC.E;

                                FoundationBuilder.ResolveFamilyPair(kubun, xiGM, out rcFamily, out steelFamily, out oci1);
                            }
                            else
                            {
                                agmAuxzaiku = GarroLor.JobData.KOBAhai[clmSB.SectionIndex].Angle;
                                kobetLu2 = kubun.CDD;
                            }

                            FoundationBuilder.PlaceRcBeam(clmSB.Ends[0], clmSB.Ends[1], clmSB.MemberType, guidTb, tnatk2, tnatu, taktm, kubun, rcFamily, oci1, beam, shozXK, agmAuxzaiku, kobetLu2);

                            return;
                        }

                        if (clmSB.Kind == EnumKind.S)
                        {
                            var sir6 = 0.0;
                            var sirTu = 0.0;
                            var taToGM = 0.0;

                            int sigStart;
                            int sigEnd;

                            (int, double, int, double) sirasi4 = (0, 0.0, 0, 0.0);

                            var U22City = 0.0;
                            var U22City2 = 0.0;

                            if (!beam)
                            {
                                var xhaj = GarroLor.JobData.GGhai[clmSB.SectionIndex];

                                sir6 = xhaj.SUIHEIRC.S;
                                sirTu = xhaj.SUIHEIRC.E;

                                FoundationBuilder.ResolveFamilyPair(kubun, xhaj, out rcFamily, out steelFamily, out oci1);

                                taToGM = xhaj.DeLengS;
                                sigStart = xhaj.Sigu.S;
                                sigEnd = xhaj.Sigu.E;

                                sirasi4 = (xhaj.Joint.SF, xhaj.Joint.SL, xhaj.Joint.EF, xhaj.Joint.EL);
                            }
                            else
                            {
                                var kuog = GarroLor.JobData.KOBAhai[clmSB.SectionIndex];

                                sigStart = kuog.Sigu.S;
                                sigEnd = kuog.Sigu.E;
                                U22City = kuog.Angle;

                                U22City2 = kubun.CShape.BB;
                            }

                            FoundationBuilder.PlaceSteelBeam(clmSB.Ends[0], clmSB.Ends[1], clmSB.MemberType, guidTb, sir6, sirTu, taToGM, sigStart, sigEnd, sirasi4, kubun, steelFamily, oci1, beam, shozXK, U22City, U22City2);

                            return;
                        }

                        break;
                    }

                case EnumBuzaiType.ブレース:
                    FoundationBuilder.PlaceBrace(clmSB);
                    return;

                case EnumBuzaiType.壁:
                    var tono = clmSB.MemberType == EnumBuzai.壁 ? GarroLor.JobData.WWhai[clmSB.SectionIndex].Open.Remove0().Select(k => k.GUID).ToList() : GarroLor.JobData.XWhai[clmSB.SectionIndex].Open.Remove0().Select(k => k.GUID).ToList();

                    FoundationBuilder.BuildWall(clmSB.Ends, clmSB.Mark, tono, clmSB.Guid);
                    return;

                case EnumBuzaiType.スラブ:
                    FoundationBuilder.CreateFloor(clmSB);
                    return;

                case EnumBuzaiType.基礎:
                    FoundationBuilder.CreatePileGroup(clmSB, null);
                    break;

                default:
                    return;
            }
        }

        #endregion

        /// <summary>
        /// Existing Revit members sorted by type. Columns, beams and foundations are kept as groups
        /// of records that share a mark.
        /// </summary>
        internal class MemberGroups
        {
            internal List<RevitModelHelper.MemberRecord[]> ColumnGroups;
            internal List<RevitModelHelper.MemberRecord[]> BeamGroups;
            internal List<RevitModelHelper.MemberRecord[]> SubBeamGroups;
            internal List<RevitModelHelper.MemberRecord> BraceFrames;
            internal List<RevitModelHelper.MemberRecord> WallFrames;
            internal List<RevitModelHelper.MemberRecord> SlabFrames;
            internal List<RevitModelHelper.MemberRecord[]> FoundationGroups;

            internal MemberGroups()
            {
                ColumnGroups = new List<RevitModelHelper.MemberRecord[]>();
                BeamGroups = new List<RevitModelHelper.MemberRecord[]>();
                SubBeamGroups = new List<RevitModelHelper.MemberRecord[]>();

                BraceFrames = new List<RevitModelHelper.MemberRecord>();
                WallFrames = new List<RevitModelHelper.MemberRecord>();
                SlabFrames = new List<RevitModelHelper.MemberRecord>();

                FoundationGroups = new List<RevitModelHelper.MemberRecord[]>();
            }
        }
    }
}
