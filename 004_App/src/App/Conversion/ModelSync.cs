/*
 * Compares a structural job model, read through FrameBuilder and FoundationBuilder, with the
 * members and types already in the open Revit document, and then writes the differences back into
 * it. RunSyncTransaction builds the comparison in three steps. BuildSectionLists fills ModelViewer
 * with the job's members, BuildFamilyParams records in MemberRegistry.Records which section types
 * are new or changed, and BuildChangeList loads the document's members into CurrentGroups and
 * matches them by mark against job members to fill MemberRegistry.Changes and
 * ModelViewer.DiffMembers. RunFullSync later reads those lists to recreate grids, update levels,
 * import types and finally add, change and delete members, each step in its own transaction inside
 * one transaction group. All state is shared through static fields, so the build pass has to run
 * before the apply pass and before ValidateNoDuplicates, which reads MemberRegistry.Changes.
 */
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
    /// <summary>
    /// Static-only class: no instance state, and every method reads or replaces the shared lists in
    /// ModelViewer, MemberRegistry and CurrentGroups.
    /// </summary>
    internal class ModelSync
    {
        internal static List<RevitModelHelper.PointIndexEntry> Frames;

        /// <summary>
        /// Holds the document's members, sorted by kind and grouped. LoadFrameGroups replaces it
        /// each time, and the three compare methods read it, so it only reflects the document as of
        /// the last load.
        /// </summary>
        internal static MemberGroups CurrentGroups;

        /// <summary>
        /// Rebuilds ModelViewer's axis name lists and its member list from the job model. The
        /// compare methods later look members up in ModelViewer.Members by guid through Name1, so
        /// this has to run before BuildChangeList.
        /// </summary>
        internal static void BuildSectionLists()
        {
            ModelViewer.FloorNames = FrameBuilder.Grid.XAxes.Select(k => k.Item1).ToList();
            ModelViewer.FrameXNames = FrameBuilder.Grid.YAxes.Select(k => k.Item1).ToList();
            // Levels are listed from the highest Item2 value down to the lowest. The two other
            // lists keep the order of the grid definition.
            ModelViewer.FrameYNames = FrameBuilder.Grid.ZLevels.OrderByDescending(k => k.Item2).Select(k => k.Item1).ToList();

            ModelViewer.Members = new List<ModelViewer.StructMember>();

            foreach (FrameBuilder.FrameMember member in FrameBuilder.Members)
            {
                try
                {
                    // Each member end contributes its base point, in end order. These become the
                    // viewer polygon after conversion to Vector3D below.
                    var basePoints = member.Ends.Select(l => l.BasePoint).ToList();

                    // Steel (S) members flagged HasBothPolygons are left out of the viewer list
                    // when they are columns, girders or beams. Other steel kinds with the flag
                    // still go through.
                    if (member.HasBothPolygons && member.Kind == EnumKind.S)
                    {
                        if (member.IsColumn || member.IsGirderOrBeam)
                        {
                            continue;
                        }
                    }

                    // The predicates are tested in this order, so a member that answers true to
                    // several of them gets the first match. A member that matches none of them
                    // becomes スラブ.
                    EnumBuzaiType buzaiType = member.IsColumn ? EnumBuzaiType.柱 : member.IsGirder ? EnumBuzaiType.梁 : member.IsBeam ? EnumBuzaiType.小梁 : member.IsWall ? EnumBuzaiType.壁 : member.IsFoundation ? EnumBuzaiType.基礎 : member.IsBrace ? EnumBuzaiType.ブレース : EnumBuzaiType.スラブ;

                    var xAxisNames = member.XAxisNames;
                    var yAxisNames = member.YAxisNames;

                    var levelName = member.LevelName;

                    var viewerMember = new ModelViewer.StructMember(basePoints.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(), buzaiType, member.Guid, member.Mark, levelName, xAxisNames, yAxisNames);

                    ModelViewer.Members.Add(viewerMember);
                }
                catch (Exception ex)
                {
                    // A failure on one member is logged with an empty message and the loop goes
                    // on, so ModelViewer.Members can end up shorter than FrameBuilder.Members.
                    CommonHelpers.LogException(ex, "");
                }
            }
        }

        /// <summary>
        /// Decides, for each section record from FoundationBuilder, whether its Revit type is new
        /// (追加) or changed (変更). It stores a MemberRecord with old and new parameter values in
        /// MemberRegistry.Records. Existing types whose compared values are all equal get no
        /// record, and the list is recreated on every call.
        /// </summary>
        internal static void BuildFamilyParams()
        {
            MemberRegistry.Records = new List<MemberRegistry.MemberRecord>();

            // All families in the document are collected once here and then searched by name for
            // every record, instead of running a new collector per lookup.
            var families = new FilteredElementCollector(RevitModelHelper.Document).OfClass(typeof(Family)).ToElements().OfType<Family>().ToList();

            // Called before FoundationBuilder.Records is iterated below.
            FoundationBuilder.CollectEntries();

            // Iterates over a ToList copy, so changes made to FoundationBuilder.Records during the
            // loop do not break the enumeration.
            foreach (FoundationBuilder.RebarRecord record in FoundationBuilder.Records.ToList())
            {
                try
                {
                    var paramValues = new List<MemberRegistry.ParamValue>();

                    // Column, girder, beam and 基礎 records can carry several parameter sets, one
                    // per family, and every set is checked. All other kinds use only the first
                    // set, in the else branch.
                    if (record.BuzaiType.IsClm() || record.BuzaiType.IsGir() || record.BuzaiType.IsBeam() || record.BuzaiType == EnumBuzai.基礎)
                    {
                        var states = new List<DiffCommon.EnumState>();

                        foreach (var parameterSet in record.Families)
                        {
                            var familyKind = parameterSet.Family;
                            // The mapping key pairs the family kind with the mapping buzai chosen
                            // by IsBeam. If the pair is missing, the dictionary indexer throws,
                            // the catch at the bottom logs it, and the whole record is skipped.
                            var mappingBuzai = familyKind.GetMappingBuzai(record.BuzaiType.IsBeam());
                            var map = MappingTable.MappingsByFamily[(familyKind, mappingBuzai)];

                            var family = families.Find(k => k.Name == map.FamilyName);

                            FamilySymbol existingType = null;

                            // Outside IsAzs mode the type is found by its name in the mapped
                            // family. In IsAzs mode each alias family is scanned instead, and the
                            // first symbol whose parameter (named by
                            // StringTable.ReadTextAt5386Length18()) equals record.Code is taken.
                            if (!AppState.IsAzs)
                            {
                                existingType = RevitModelHelper.FindFamilySymbolByName(family, record.Code);
                            }
                            else
                            {
                                var aliases = map.Aliases;

                                foreach (var alias in aliases)
                                {
                                    var aliasFamily = families.Find(k => k.Name == alias);
                                    if (aliasFamily != null)
                                    {
                                        var familySymbolIds = aliasFamily.GetFamilySymbolIds();
                                        foreach (var symbolId in familySymbolIds)
                                        {
                                            if (RevitModelHelper.Document.GetElement(symbolId) is FamilySymbol symbol)
                                            {
                                                if (RevitModelHelper.GetParameterTextByName(symbol, StringTable.ReadTextAt5386Length18()) == record.Code)
                                                {
                                                    existingType = symbol;
                                                    break;
                                                }
                                            }
                                        }

                                        // Stops trying further aliases once a symbol has been
                                        // found in the current alias family.
                                        if (existingType != null) break;
                                    }
                                }
                            }

                            // No existing type means every parameter, hidden ones included, is
                            // recorded with a null old value and the first entry's value as the
                            // new value. The continue then skips the comparison with an existing
                            // type for this family.
                            if (existingType == null)
                            {
                                //新規

                                states.Add(DiffCommon.EnumState.追加);

                                foreach (var entry in parameterSet.Parameters)
                                {
                                    var text = entry.paramNameText;

                                    var paramValue = new MemberRegistry.ParamValue(text, null, entry.Entries.First().Item2, entry.ParamType, entry.IsHidden, entry.Kind.ToDiffEnum());

                                    paramValues.Add(paramValue);
                                }

                                continue;
                            }

                            // Once a type exists, its current values are read through
                            // GetElementParts. Only visible job parameters that the type also
                            // carries are paired; the rest are dropped.
                            states.Add(DiffCommon.EnumState.変更);

                            var typeParams = FoundationBuilder.GetElementParts(existingType, mappingBuzai, familyKind);

                            foreach (var entry in parameterSet.Parameters.Where(k => !k.IsHidden))
                            {
                                var paramText = entry.paramNameText;

                                var existing = typeParams.Find(k => k.paramNameText == paramText);

                                if (existing != null)
                                {
                                    var paramValue = new MemberRegistry.ParamValue(paramText, existing.Values, entry.Entries.First().Item2, entry.ParamType, entry.IsHidden, entry.Kind.ToDiffEnum());

                                    paramValues.Add(paramValue);
                                }
                            }
                        }

                        // One missing type makes the whole record new. For example, an RC family
                        // whose type exists plus an S family whose type is missing gives states
                        // {変更, 追加}, and the record becomes 追加.
                        var state = states.Any(k => k == DiffCommon.EnumState.追加) ? DiffCommon.EnumState.追加 : DiffCommon.EnumState.変更;

                        // A changed record in which every value pair reports ValuesEqual is
                        // dropped. So is a changed record whose paramValues list is empty, because
                        // Any then returns false.
                        if (state == DiffCommon.EnumState.変更 && !paramValues.Any(k => !k.ValuesEqual))
                        {
                            continue;
                        }

                        // IsBeam is tested before IsGir here, so a record answering true to both
                        // maps to 小梁.
                        var memberRecord = new MemberRegistry.MemberRecord(record.BuzaiType.IsClm() ? EnumBuzaiType.柱 : record.BuzaiType.IsBeam() ? EnumBuzaiType.小梁 : record.BuzaiType.IsGir() ? EnumBuzaiType.梁 : EnumBuzaiType.基礎, record.FloorName, record.Title, state, true, false, false, paramValues);

                        // ExtraInfo keeps the source record so that ImportTypes can later read its
                        // Families, Code and BuzaiType.
                        memberRecord.ExtraInfo = record;

                        MemberRegistry.Records.Add(memberRecord);
                    }
                    else
                    {
                        // Brace, wall and floor records use only their first parameter set.
                        var parameterSet = record.Families[0];
                        Element existingType = null;

                        var mappingBuzai = parameterSet.Family.GetMappingBuzai(false);
                        // Starts at 柱 but is overwritten in every branch that does not end in
                        // continue.
                        var buzaiType = EnumBuzaiType.柱;

                        var mapping = MappingTable.MappingsByFamily[(parameterSet.Family, mappingBuzai)];

                        // For braces in IsAzs mode, only the mapped family itself is scanned (not
                        // its aliases), and a family that is not found leaves existingType null,
                        // so the record is treated as new.
                        if (record.BuzaiType == EnumBuzai.ブレース)
                        {
                            buzaiType = EnumBuzaiType.ブレース;

                            var family = families.Find(k => k.Name == mapping.FamilyName);

                            if (!AppState.IsAzs)
                            {
                                existingType = RevitModelHelper.FindFamilySymbolByName(family, record.Code);
                            }
                            else if (family != null)
                            {
                                var familySymbolIds = family.GetFamilySymbolIds();
                                foreach (var symbolId in familySymbolIds)
                                {
                                    if (RevitModelHelper.Document.GetElement(symbolId) is FamilySymbol symbol)
                                    {
                                        if (RevitModelHelper.GetParameterTextByName(symbol, StringTable.ReadTextAt5386Length18()) == record.Code)
                                        {
                                            existingType = symbol;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                        else if (record.BuzaiType.IsWall())
                        {
                            buzaiType = EnumBuzaiType.壁;

                            // Walls are found by type name only; this branch has no IsAzs variant.
                            existingType = RevitModelHelper.FindWallTypeByName(record.Code);
                        }
                        else if (record.BuzaiType == EnumBuzai.床)
                        {
                            buzaiType = EnumBuzaiType.スラブ;

                            if (!AppState.IsAzs)
                            {
                                existingType = RevitModelHelper.FindFloorTypeByName(record.Code);
                            }
                            else
                            {
                                var floorFilter = new ElementCategoryFilter(BuiltInCategory.OST_Floors);

                                // In IsAzs mode the candidates are all floor element types that
                                // are not foundation slabs. They are matched on the same parameter
                                // text as the family symbols above.
                                var floorTypes = new FilteredElementCollector(RevitModelHelper.Document).WherePasses(floorFilter).WhereElementIsElementType().ToElements().OfType<FloorType>().Where(k => !k.IsFoundationSlab).ToList();

                                foreach (var floorType in floorTypes)
                                {
                                    if (RevitModelHelper.GetParameterTextByName(floorType, StringTable.ReadTextAt5386Length18()) == record.Code)
                                    {
                                        existingType = floorType;
                                        break;
                                    }
                                }
                            }
                        }
                        else
                        {
                            // Any other BuzaiType produces no record.
                            continue;
                        }

                        // EnumState.no is only a starting value; one of the two branches below
                        // always replaces it.
                        var state = DiffCommon.EnumState.no;

                        if (existingType == null)
                        {
                            state = DiffCommon.EnumState.追加;

                            foreach (var entry in parameterSet.Parameters)
                            {
                                var text = entry.paramNameText;

                                var paramValue = new MemberRegistry.ParamValue(text, null, entry.Entries.First().Item2, entry.ParamType, entry.IsHidden, entry.Kind.ToDiffEnum());

                                paramValues.Add(paramValue);
                            }
                        }
                        else
                        {
                            state = DiffCommon.EnumState.変更;

                            var typeParams = FoundationBuilder.GetElementParts(existingType, mappingBuzai, parameterSet.Family);

                            foreach (var entry in parameterSet.Parameters.Where(k => !k.IsHidden))
                            {
                                var paramText = entry.paramNameText;

                                var existing = typeParams.Find(k => k.paramNameText == paramText);

                                if (existing != null)
                                {
                                    var paramValue = new MemberRegistry.ParamValue(paramText, existing.Values, entry.Entries.First().Item2, entry.ParamType, entry.IsHidden, entry.Kind.ToDiffEnum());

                                    paramValues.Add(paramValue);
                                }
                            }
                        }

                        // Same rule as for the multi-family kinds: an existing type with no
                        // differing value gets no record.
                        if (state == DiffCommon.EnumState.変更 && !paramValues.Any(k => !k.ValuesEqual))
                        {
                            continue;
                        }

                        var memberRecord = new MemberRegistry.MemberRecord(buzaiType, record.FloorName, record.Title, state, true, false, false, paramValues);
                        memberRecord.ExtraInfo = record;

                        MemberRegistry.Records.Add(memberRecord);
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
        /// Runs the comparison pass inside a TransactionGroup. It returns false, after showing a
        /// message, when an exception occurs or when HasPendingChanges finds nothing to apply.
        /// </summary>
        internal static bool RunSyncTransaction()
        {
            bool succeeded = true;

            // The group name is ModelViewer.ElevationLabel followed by a text from the string
            // table.
            var tg = new TransactionGroup(RevitModelHelper.Document, ModelViewer.ElevationLabel + StringTable.LookupText161());
            tg.Start();

            try
            {
                // Imports the job model before the lists are built, because all three build steps
                // read FrameBuilder data.
                FrameBuilder.TryImportModel();

                // Progress dialog with three steps. The order matters: BuildChangeList resolves
                // member indexes against the ModelViewer.Members list that BuildSectionLists has
                // just rebuilt.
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

                // The "nothing to do" outcome also returns false, so callers cannot tell it apart
                // from a failure by the return value alone.
                if (!HasPendingChanges())
                {
                    succeeded = false;
                    MessageBox.Show(StringTable.LookupText165(), ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                CommonHelpers.LogException(ex, "");
                MessageBox.Show(StringTable.LookupText166() + ex.Message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                succeeded = false;
            }

            // Assimilate runs on both the success and the failure path. It merges whatever
            // transactions were committed inside the group into one undo entry.
            tg.Assimilate();

            return succeeded;
        }

        /// <summary>
        /// Returns true as soon as any source of work is found. The grid-name and level options
        /// count on their own, even when no member or type differs. Otherwise it looks for a type
        /// record or a member change with at least one unequal parameter.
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

        /// <summary>
        /// Skipped, with a true result, unless IncludeNames is set. Otherwise it deletes every grid
        /// returned by GetSortedGrids and creates new ones from FrameBuilder.Grid, all in one
        /// transaction.
        /// </summary>
        private static bool RecreateGrids()
        {
            if (!AppState.Settings.Changes.IncludeNames)
            {
                return true;
            }

            bool succeeded = true;

            var transaction = new Transaction(RevitModelHelper.Document, StringTable.LookupText159());
            transaction.Start();
            try
            {
                RevitModelHelper.GetSortedGrids(out List<Grid> gridsX, out List<Grid> gridsY);

                gridsX.ForEach(k => RevitModelHelper.Document.Delete(k.Id));
                gridsY.ForEach(k => RevitModelHelper.Document.Delete(k.Id));

                foreach (var axis in FrameBuilder.Grid.XAxes)
                {
                    // Each X-axis grid runs parallel to Y at x = axis.Item2 and spans from the
                    // first Y axis minus 2000 to the last Y axis plus 2000. For example, Y axes at
                    // 0 and 6000 give a line from y = -2000 to y = 8000, which Toft() converts
                    // before use.
                    var start = new XYZ(axis.Item2, FrameBuilder.Grid.YAxes.First().Item2 - 2000, 0);
                    var end = new XYZ(axis.Item2, FrameBuilder.Grid.YAxes.Last().Item2 + 2000, 0);

                    var grid = Grid.Create(RevitModelHelper.Document, Line.CreateBound(start.Toft(), end.Toft()));

                    // Only the X-axis grids get their names set here. The Y-axis grids below keep
                    // the names Revit assigns when they are created.
                    grid.Name = axis.Item1;

                    // The vertical extent reaches from the lowest level minus 2000 to the highest
                    // level plus 2000, so every grid covers all levels.
                    grid.SetVerticalExtents((FrameBuilder.Grid.ZLevels.Min(k => k.Item2) - 2000.0).Toft(), (FrameBuilder.Grid.ZLevels.Max(k => k.Item2) + 2000.0).Toft());
                }

                foreach (var axis in FrameBuilder.Grid.YAxes)
                {
                    var start = new XYZ(FrameBuilder.Grid.XAxes.First().Item2 - 2000, axis.Item2, 0);
                    var end = new XYZ(FrameBuilder.Grid.XAxes.Last().Item2 + 2000, axis.Item2, 0);

                    Grid.Create(RevitModelHelper.Document, Line.CreateBound(start.Toft(), end.Toft())).SetVerticalExtents((FrameBuilder.Grid.ZLevels.Min(k => k.Item2) - 2000.0).Toft(), (FrameBuilder.Grid.ZLevels.Max(k => k.Item2) + 2000.0).Toft());
                }

                transaction.Commit();
            }
            catch (Exception ex)
            {
                succeeded = false;
                ConfigFormHandler.ShowErrorMessage(StringTable.LookupText160(), ex);
                CommonHelpers.LogException(ex, "");

                // Rolling back also undoes the deletions, so on failure the document keeps its old
                // grids and the method returns false.
                transaction.RollBack();
            }

            return succeeded;
        }

        /// <summary>
        /// Skipped, with a true result, unless IncludeFlags is set. Otherwise it renames, moves and
        /// creates levels to match MemberRegistry.Summaries in one transaction.
        /// </summary>
        private static bool UpdateLevels()
        {
            if (!AppState.Settings.Changes.IncludeFlags)
            {
                return true;
            }

            bool ret = true;

            var transaction = new Transaction(RevitModelHelper.Document, StringTable.LookupText157());
            transaction.Start();

            try
            {
                // The tuple keeps each level's name as it was before the renaming below, because
                // the else branch further down searches by that original name.
                List<(Level lv, string lvName)> levels = RevitModelHelper.GetLevels().Select(k => (k, k.Name)).ToList();

                List<ViewFamilyType> viewFamilyTypes = RevitModelHelper.GetViewFamilyTypes();

                foreach (var entry in levels.Select((k, l) => (k, l)))
                {
                    var index = entry.l;

                    var level = entry.k.lv;
                    // Every existing level is first given a temporary name made of a prefix and
                    // its index. That way the names from Summaries can be assigned without
                    // clashing with a current level name, since Revit rejects duplicate level
                    // names.
                    level.Name = StringTable.Fragment20436Len42() + StringTable.ReadTextAt180Length2() + index;
                }

                //必要な階層を作成
                for (int ii = 0; ii < MemberRegistry.Summaries.Count; ii++)
                {
                    // An enabled summary creates a new Level at summary.Amount, plus a plan view
                    // of the first ViewFamilyType returned. Any other summary renames and moves
                    // the existing level whose original name equals summary.Label.
                    var summary = MemberRegistry.Summaries[ii];

                    if (summary.IsEnabled)
                    {
                        var newLevel = Level.Create(RevitModelHelper.Document, summary.Amount.Toft());

                        newLevel.Name = summary.Key;

                        ViewPlan.Create(RevitModelHelper.Document, viewFamilyTypes.First().Id, newLevel.Id);
                    }
                    else
                    {
                        // When no level has that label, Find returns a default tuple whose level
                        // is null. The access below then throws, and the catch rolls back every
                        // level change.
                        var existing = levels.Find(k => k.lvName == summary.Label);

                        // The name is assigned only when it differs from summary.Key; the
                        // elevation is set in every case.
                        if (existing.lv.Name != summary.Key)
                        {
                            existing.lv.Name = summary.Key;
                        }

                        existing.lv.Elevation = summary.Amount.Toft();
                    }
                }

                transaction.Commit();
            }
            catch (Exception ex)
            {
                ret = false;

                ConfigFormHandler.ShowErrorMessage(StringTable.LookupText158(), ex);

                transaction.RollBack();
            }

            return ret;
        }

        #endregion

        #region 情報設定

        /// <summary>
        /// Replaces CurrentGroups with the document's current members, split by type. Frame members
        /// and foundations are grouped; braces, walls and slabs stay as single records. It always
        /// returns true.
        /// </summary>
        internal static bool LoadFrameGroups(bool logMissing = false)
        {
            CurrentGroups = new MemberGroups();

            var records = RevitModelHelper.CollectStructuralMembers(logMissing);

            var columns = records.Where(k => k.MemberType == EnumBuzaiType.柱).ToList();
            var girders = records.Where(k => k.MemberType == EnumBuzaiType.梁).ToList();
            var beams = records.Where(k => k.MemberType == EnumBuzaiType.小梁).ToList();

            // Columns are grouped using the column half-width tolerance. Girders and beams pass
            // isBeam true, so GroupByGuid uses GetMaxHalfWidth for them.
            CurrentGroups.ColumnGroups = GroupByGuid(columns, false);
            CurrentGroups.BeamGroups = GroupByGuid(girders, true);
            CurrentGroups.SubBeamGroups = GroupByGuid(beams, true);

            CurrentGroups.BraceFrames = records.Where(k => k.MemberType == EnumBuzaiType.ブレース).ToList();

            CurrentGroups.WallFrames = records.Where(k => k.MemberType == EnumBuzaiType.壁).ToList();

            CurrentGroups.SlabFrames = records.Where(k => k.MemberType == EnumBuzaiType.スラブ).ToList();

            var foundations = records.Where(k => k.MemberType == EnumBuzaiType.基礎).ToList();

            CurrentGroups.FoundationGroups = GroupFoundations(foundations);

            return true;
        }

        #endregion

        #region データ諸準備

        /// <summary>
        /// Rebuilds MemberRegistry.Changes and ModelViewer.DiffMembers together. Every diffIndex
        /// stored in a change is a position in DiffMembers, so the two lists must always be rebuilt
        /// as a pair.
        /// </summary>
        private static void BuildChangeList()
        {
            MemberRegistry.Changes = new List<MemberRegistry.MemberChange>();

            ModelViewer.DiffMembers = new List<ModelViewer.StructMember>();

            // Reloads the document members first, because every compare call below reads
            // CurrentGroups.
            LoadFrameGroups(false);

            // The three column calls share one column group list but filter it by buzai text
            // inside CompareFrameMembers. The call order fixes the order of the entries in Changes
            // and DiffMembers.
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
        /// Returns the index of the record whose centroid is closest to the member's center point.
        /// With distances [5, 2, 2], Min is 2 and FindIndex returns the first such index, 1. A
        /// single record returns 0 without measuring.
        /// </summary>
        private static int FindNearestIndex(List<RevitModelHelper.MemberRecord> records, FrameBuilder.FrameMember member)
        {
            if (records.Count == 1)
            {
                return 0;
            }

            var distList = records.Select(k => k.Centroid.DistanceTo(member.CenterPoint)).ToList();

            return distList.FindIndex(l => l == distList.Min());
        }

        /// <summary>
        /// Flattens the lists in array order and keeps any duplicate entries.
        /// </summary>
        private static List<FoundationBuilder.ParamEntry> ConcatParams(List<FoundationBuilder.ParamEntry>[] lists)
        {
            var ret = new List<FoundationBuilder.ParamEntry>();

            foreach (var list in lists)
            {
                ret = ret.Concat(list).ToList();
            }

            return ret;
        }

        /// <summary>
        /// Builds a display name from the distinct record names. ["A", "A"] gives "A", while ["A",
        /// "B"] is joined through ConcatWith with the separator from StringTable.LookupText156().
        /// </summary>
        private static string JoinNames(RevitModelHelper.MemberRecord[] records)
        {
            var names = records.Select(k => k.Name).Distinct().ToList();

            if (names.Count == 1)
            {
                return names[0];
            }

            return names.ConcatWith(StringTable.LookupText156());
        }

        /// <summary>
        /// Decides, by member type, whether the job member's grid position passes
        /// FoundationBuilder's cell checks; callers add a change only when this returns true.
        /// Columns and 基礎 test the first end only, girders and beams test both ends with different
        /// flags, and braces pass !allowSame. Unknown types return false.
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
                    return FoundationBuilder.CellsOverlap(ends[0], ends[1], !allowSame, -1, -1);
                case EnumBuzaiType.壁:
                    // Walls and slabs use the bounding range of all end grid indexes, but only the
                    // lowest Item3. For example, ends (1,2,3), (4,2,3), (4,2,5) and (1,2,5) give
                    // Item1 1–4, Item2 2–2 and Item3 3.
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
        /// Returns true when range limiting is off, or when every point lies strictly within 100 of
        /// the selected grid box. An empty point list also returns true.
        /// </summary>
        internal static bool IsInsideRange(List<XYZ> points)
        {
            if (!AppState.Settings.IsEnabled)
            {
                return true;
            }

            // The settings ranges are 1-based indexes into the axis lists. For example, XAxisRange
            // (2, 3) takes XAxes[1] and XAxes[2]. An index of 0 or one past the list end throws.
            var min = new XYZ(FrameBuilder.Grid.XAxes[AppState.Settings.XAxisRange.Item1 - 1].Item2, FrameBuilder.Grid.YAxes[AppState.Settings.YAxisRange.Item1 - 1].Item2, FrameBuilder.Grid.ZLevels[AppState.Settings.LevelRange.Item1 - 1].Item2);
            var max = new XYZ(FrameBuilder.Grid.XAxes[AppState.Settings.XAxisRange.Item2 - 1].Item2, FrameBuilder.Grid.YAxes[AppState.Settings.YAxisRange.Item2 - 1].Item2, FrameBuilder.Grid.ZLevels[AppState.Settings.LevelRange.Item2 - 1].Item2);

            foreach (var point in points)
            {
                // The margin is exclusive. With min.X at 0, a point at x = -99 passes and a point
                // at x = -100 fails.
                if (!(min.X - 100 < point.X) || !(point.X < max.X + 100) || !(min.Y - 100 < point.Y) || !(point.Y < max.Y + 100) || !(min.Z - 100 < point.Z) || !(point.Z < max.Z + 100))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Matches the job's column, girder or beam groups with existing document groups by mark
        /// and records the result in Changes. The job member without a document match becomes an
        /// addition, the nearest match becomes a change, other matches become deletions, and
        /// unmatched document groups inside the range become deletions too. Every document group is
        /// also added to DiffMembers.
        /// </summary>
        private static void CompareFrameMembers(EnumBuzai buzai)
        {
            var buzaiType = buzai.ToEnumBuzaiType();

            // Columns are grouped by buzai so that 柱, 間柱 and 基礎柱 jobs stay apart. The other kinds
            // are grouped by buzai type.
            var jobGroups = buzaiType != EnumBuzaiType.柱 ? FrameBuilder.GroupByBuzaiType(buzaiType) : FrameBuilder.GroupByBuzai(buzai);

            // Select(k => k).ToList() makes a new list, so the Remove calls below only shrink this
            // local copy, not CurrentGroups.
            List<RevitModelHelper.MemberRecord[]> GetExistingGroups()
            {
                switch (buzaiType)
                {
                    case EnumBuzaiType.柱:
                        return CurrentGroups.ColumnGroups.Select(k => k).ToList();
                    case EnumBuzaiType.梁:
                        return CurrentGroups.BeamGroups.Select(k => k).ToList();
                    default:
                        return CurrentGroups.SubBeamGroups.Select(k => k).ToList();
                }
            }

            var existingGroups = GetExistingGroups();

            if (buzaiType == EnumBuzaiType.柱)
            {
                var buzaiText = buzai.ToText(false);

                // Keeps only the column groups whose first element's type parameter (named by
                // StringTable.TextKa()) equals buzai.ToText(false), so each column call sees only
                // its own instances. The cast requires that first element to be a FamilyInstance.
                existingGroups = existingGroups.Where(k => RevitModelHelper.GetParameterTextByName(((FamilyInstance)k[0].Element).Symbol, StringTable.TextKa()) == buzaiText).ToList();
            }

            // Without both the per-buzai compare setting and IncludeDetails, existing groups are
            // only shown in DiffMembers and no change entries are made.
            var compare = AppState.Settings.IsCompareTarget(buzai) && AppState.Settings.Changes.IncludeDetails;

            if (!compare)
            {
                foreach (var group in existingGroups)
                {
                    var names = JoinNames(group);

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        group[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        buzaiType,
                        group[0].Mark,
                        names,
                        "",
                        null,
                        null));
                }

                return;
            }

            foreach (FrameBuilder.FrameMember[] jobGroup in jobGroups)
            {
                var guid = jobGroup[0].Guid;
                var displayName = jobGroup[0].DisplayName;

                var memberIndex = ModelViewer.Members.FindIndex(k => k.Name1 == guid);

                // A document group matches when the mark of its first record equals the job
                // group's guid.
                var matches = existingGroups.Where(k => k[0].Mark == guid).ToList();

                List<FoundationBuilder.ParamEntry> jobParams = ConcatParams(jobGroup.Select(k => k.Constraints).ToArray());

                //新規追加
                if (!matches.Any())
                {
                    if (AddMemberByType(buzaiType, jobGroup[0].Ends, true))
                    {
                        var values = ToParamValues(jobParams, true);

                        // A job group with more than one member, such as an RC/S pair, gets two
                        // empty element slots; a single member gets one.
                        var elementSlots = jobGroup.Length != 1 ? new List<Element> { null, null } : new List<Element> { null };

                        AddCreatedMember(memberIndex, buzaiType, displayName, values, elementSlots);
                    }

                    continue;
                }

                // When several document groups share the guid, the one nearest by centroid becomes
                // the change and the others are deleted. For example, with distances 300 and 50,
                // index 1 is changed and index 0 is deleted.
                var nearestIndex = matches.Count > 1 ? FindNearestIndex(matches.Select(k => k[0]).ToList(), jobGroup[0]) : 0;

                //既存あり
                foreach (var match in matches.Select((k, index) => (k, index)))
                {
                    var existing = match.k;
                    var index = match.index;

                    var names = JoinNames(existing);

                    // Every match is shown in DiffMembers before the AddMemberByType check, so it
                    // is listed even when no change entry follows, and diffIndex records its
                    // position.
                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        existing[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        buzaiType,
                        existing[0].Mark,
                        names,
                        jobGroup[0].LevelName,
                        jobGroup[0].XAxisNames,
                        jobGroup[0].YAxisNames));

                    var diffIndex = ModelViewer.DiffMembers.Count - 1;

                    var existingParams = ConcatParams(existing.Select(k => k.Parameters).ToArray());
                    var derivedElements = existing.Select(k => k.Element).ToList();

                    if (AddMemberByType(buzaiType, jobGroup[0].Ends, true))
                    {
                        if (index == nearestIndex)
                        {
                            // Only the nearest match gets the offset treatment. ApplyOffset can
                            // rewrite the Entries of jobParams, and those Entries supply the new
                            // values that CompareParamsByKey reads.
                            ApplyOffset(ref jobParams, existingParams, buzaiType, memberIndex);

                            var changes = CompareParamsByKey(jobParams, existingParams);

                            // The job's display name goes in as the code prefix and the existing
                            // names as the code suffix.
                            AddChangedMember(memberIndex, diffIndex, buzaiType, displayName, names, changes, derivedElements);
                        }
                        else
                        {
                            var values = ToParamValues(existingParams, false);

                            AddDeletedMember(diffIndex, buzaiType, displayName, values, derivedElements);
                        }
                    }

                    // Whatever remains in existingGroups afterward has no job member with its mark.
                    existingGroups.Remove(existing);
                }
            }

            // Document groups never matched by mark are always shown. They are only recorded as
            // deletions when inside the range, and IsInsideRange is true whenever range limiting
            // is off.
            foreach (var leftover in existingGroups)
            {
                var names = JoinNames(leftover);

                ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        leftover[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        buzaiType,
                        leftover[0].Mark,
                        names,
                        "",
                        null,
                        null));

                var diffIndex = ModelViewer.DiffMembers.Count - 1;

                if (IsInsideRange(leftover[0].Points))
                {
                    var leftoverParams = ConcatParams(leftover.Select(k => k.Parameters).ToArray());
                    var derivedElements = leftover.Select(k => k.Element).ToList();

                    var values = ToParamValues(leftoverParams, false);

                    AddDeletedMember(diffIndex, buzaiType, names, values, derivedElements);
                }
            }
        }

        /// <summary>
        /// When IncludeSmz is set, carries the offset between an existing member's placed geometry
        /// and its base geometry over to the job parameters, so that the comparison measures
        /// against the moved position. Each Find below assumes the parameter exists and that its
        /// first value has the cast type; otherwise the exception reaches RunSyncTransaction's
        /// catch.
        /// </summary>
        private static void ApplyOffset(ref List<FoundationBuilder.ParamEntry> configParams, List<FoundationBuilder.ParamEntry> existingParams, EnumBuzaiType buzaiType, int index)
        {
            if (!AppState.Settings.Changes.IncludeSmz)
            {
                return;
            }

            if (buzaiType == EnumBuzaiType.柱)
            {
                var basePoints = (List<XYZ>)existingParams.Find(k => k.paramNameText == StringTable.TextEta()).Values[0];

                // The column offset is the first point of the existing StringTable.TextUpsilon()
                // value, taken through ToXY, minus the existing first base point. An offset within
                // 10 of zero leaves the job parameters unchanged.
                var offset = GeometryFuncs.GeometryUtils.ToVector3D(((List<Vector3D>)existingParams.Find(k => k.paramNameText == StringTable.TextUpsilon()).Values[0]).Select(k => k.ToXYZ()).ToList().ToXY()[0] - basePoints[0]);

                if (offset.IsNear(new Vector3D(0, 0, 0), 10))
                {
                    return;
                }

                var points = (List<XYZ>)configParams.Find(k => k.paramNameText == StringTable.TextEta()).Values[0];
                var endParam = configParams.Find(k => k.paramNameText == StringTable.TextZeta());
                var heightParam = configParams.Find(k => k.paramNameText == StringTable.TextUpsilon());

                var heights = (List<Vector3D>)heightParam.Values[0];

                // The job's end points are flattened with ToPlanar and shifted by the offset. The
                // tops add each height's z on top of that.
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

                // Replacing Entries on the found ParamEntry objects changes jobParams in place.
                // Later comparisons then use these shifted points as the new values.
                endParam.Entries = new List<(string, object)> { (StringTable.TextZeta(), ends) };
                heightParam.Entries = new List<(string, object)> { (StringTable.TextUpsilon(), tops) };

                return;
            }

            // For non-column members, the existing base line (StringTable.TextEta()) and placed
            // line (StringTable.TextZeta()) are put into the same end order, and one offset is
            // taken per end. If both offsets are within 1, nothing changes.
            var baseLine = (List<XYZ>)existingParams.Find(k => k.paramNameText == StringTable.TextEta()).Values[0];

            var targetLine = ((List<Vector3D>)existingParams.Find(k => k.paramNameText == StringTable.TextZeta()).Values[0]).Select(k => k.ToXYZ()).ToList();

            AlignEndpoints(baseLine, ref targetLine);

            var startOffset = targetLine[0] - baseLine[0];
            var endOffset = targetLine[1] - baseLine[1];

            if (GeometryFuncs.GeometryUtils.IsAlmostEqual(startOffset, new XYZ(), 1) && GeometryFuncs.GeometryUtils.IsAlmostEqual(endOffset, new XYZ(), 1))
            {
                return;
            }

            // The job line is ordered to match the same base line before the offsets are added.
            // Because AlignEndpoints swaps elements in the list object itself, the list held in
            // the parameter's Values is reordered too.
            var configLine = (List<XYZ>)configParams.Find(k => k.paramNameText == StringTable.TextEta()).Values[0];

            AlignEndpoints(baseLine, ref configLine);

            var endsParam = configParams.Find(k => k.paramNameText == StringTable.TextZeta());

            var movedStart = configLine[0] + startOffset;
            var movedEnd = configLine[1] + endOffset;

            var moved = new List<XYZ> { movedStart, movedEnd }.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList();

            endsParam.Entries = new List<(string, object)> { (StringTable.TextZeta(), moved) };
        }

        /// <summary>
        /// Swaps the two points when the second one is closer to basePoints[0]. For example, base
        /// (0,0,0) with points [(10,0,0), (0.5,0,0)] gives 10 &gt; 0.5, so the order becomes
        /// [(0.5,0,0), (10,0,0)]. Lists that do not hold exactly two points are left as they are.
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

        /// <summary>
        /// Does the same matching as CompareFrameMembers for braces, walls and slabs, where each
        /// side holds single records instead of groups. Any other type gets empty lists and include
        /// false, so it returns after the display loop, which has nothing to show.
        /// </summary>
        private static void ComparePanelMembers(EnumBuzaiType buzaiType)
        {
            var jobMembers = buzaiType == EnumBuzaiType.スラブ ? FrameBuilder.Members.Where(k => k.IsSlab).ToList()
                : buzaiType == EnumBuzaiType.ブレース ? FrameBuilder.Members.Where(k => k.IsBrace).ToList()
                : buzaiType == EnumBuzaiType.壁 ? FrameBuilder.Members.Where(k => k.IsWall).ToList()
                : new List<FrameBuilder.FrameMember>();

            List<RevitModelHelper.MemberRecord> existingMembers = buzaiType == EnumBuzaiType.スラブ ? CurrentGroups.SlabFrames.Select(k => k).ToList()
                : buzaiType == EnumBuzaiType.ブレース ? CurrentGroups.BraceFrames.Select(k => k).ToList()
                : buzaiType == EnumBuzaiType.壁 ? CurrentGroups.WallFrames.Select(k => k).ToList()
                : new List<RevitModelHelper.MemberRecord>();

            // Each panel type has its own include setting. IncludeDetails must also be on before
            // any change entries are made.
            var include = buzaiType == EnumBuzaiType.スラブ ? AppState.Settings.IncludeSlab : buzaiType == EnumBuzaiType.ブレース ? AppState.Settings.IncludeBrace : buzaiType == EnumBuzaiType.壁 ? AppState.Settings.IncludeWall : false;

            if (!(include && AppState.Settings.Changes.IncludeDetails))
            {
                foreach (var existing in existingMembers)
                {
                    var names = JoinNames(new RevitModelHelper.MemberRecord[] { existing });

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        existing.Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        buzaiType,
                        existing.Mark,
                        names,
                        "",
                        null,
                        null));
                }

                return;
            }

            foreach (FrameBuilder.FrameMember jobMember in jobMembers)
            {
                var guid = jobMember.Guid;
                var displayName = jobMember.DisplayName;

                var memberIndex = ModelViewer.Members.FindIndex(k => k.Name1 == guid);

                var matches = existingMembers.Where(k => k.Mark == guid).ToList();

                var jobParams = jobMember.Constraints.ToList();

                var allowSame = true;

                if (buzaiType == EnumBuzaiType.ブレース)
                {
                    // A brace may share a cell only when its StringTable.TextEn() parameter equals
                    // StringTable.LookupText154(). If the parameter is missing, the comparison
                    // uses an empty string.
                    allowSame = ((string)jobMember.Constraints.Find(k => k.paramNameText == StringTable.TextEn())?.Values[0] ?? "") == StringTable.LookupText154();
                }

                //新規追加
                if (!matches.Any())
                {
                    if (AddMemberByType(buzaiType, jobMember.Ends, allowSame))
                    {
                        var values = ToParamValues(jobParams, true);

                        AddCreatedMember(memberIndex, buzaiType, displayName, values, new List<Element> { null });
                    }

                    continue;
                }

                // The nearest-match rule is the same as for frames, but each match is a single
                // record.
                var nearestIndex = matches.Count > 1 ? FindNearestIndex(matches, jobMember) : 0;

                //既存あり
                foreach (var match in matches.Select((k, l) => (k, l)))
                {
                    var existing = match.k;
                    var index = match.l;

                    var names = JoinNames(new RevitModelHelper.MemberRecord[] { existing });

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        existing.Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        buzaiType,
                        existing.Mark,
                        names,
                        jobMember.LevelName,
                        jobMember.XAxisNames,
                        jobMember.YAxisNames));

                    var diffIndex = ModelViewer.DiffMembers.Count - 1;

                    var existingParams = existing.Parameters;
                    var elements = new List<Element> { existing.Element };

                    if (AddMemberByType(buzaiType, jobMember.Ends, allowSame))
                    {
                        if (index == nearestIndex)
                        {
                            var changes = CompareParamsByKey(jobParams, existingParams);

                            AddChangedMember(memberIndex, diffIndex, buzaiType, displayName, names, changes, elements);
                        }
                        else
                        {
                            var values = ToParamValues(existingParams, false);

                            AddDeletedMember(diffIndex, buzaiType, displayName, values, elements);
                        }
                    }

                    // Removes the matched record from the local copy, so only records without a
                    // job counterpart are left for the leftover pass.
                    existingMembers.Remove(existing);
                }
            }

            // Leftover panels are shown under their own Name and recorded as deletions only when
            // inside the range.
            foreach (var leftover in existingMembers)
            {
                var name = leftover.Name;

                ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        leftover.Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        buzaiType,
                        leftover.Mark,
                        name,
                        "",
                        null,
                        null));

                var diffIndex = ModelViewer.DiffMembers.Count - 1;

                if (IsInsideRange(leftover.Points))
                {
                    var leftoverParams = leftover.Parameters;

                    var elements = new List<Element> { leftover.Element };

                    var values = ToParamValues(leftoverParams, false);

                    AddDeletedMember(diffIndex, buzaiType, name, values, elements);
                }
            }
        }

        /// <summary>
        /// Matches job foundations with document foundation groups (a foundation plus its piles).
        /// The additions, changes and deletions follow the same rules as the other compare methods,
        /// but parameters go through CompareFoundationParams so that piles are paired group by
        /// group.
        /// </summary>
        private static void CompareFoundations()
        {
            var buzaiType = EnumBuzaiType.基礎;

            var jobMembers = FrameBuilder.Members.Where(k => k.IsFoundation).ToList();

            // A local copy, so the removals below leave CurrentGroups intact.
            List<RevitModelHelper.MemberRecord[]> existingGroups = CurrentGroups.FoundationGroups.Select(k => k).ToList();

            // Foundations are compared only when both IncludeFootingBase and IncludeDetails are
            // set.
            if (!(AppState.Settings.IncludeFootingBase && AppState.Settings.Changes.IncludeDetails))
            {
                foreach (var group in existingGroups)
                {
                    var names = JoinNames(group);

                    ModelViewer.DiffMembers.Add(
                            new ModelViewer.StructMember(
                            group[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                            buzaiType,
                            group[0].Mark,
                            names,
                            "",
                            null,
                            null));
                }

                return;
            }

            foreach (FrameBuilder.FrameMember jobMember in jobMembers)
            {
                var guid = jobMember.Guid;
                var displayName = jobMember.DisplayName;

                var memberIndex = ModelViewer.Members.FindIndex(k => k.Name1 == guid);

                // Only groups that start with a 基礎 record can match. Groups made of a single pile
                // never match and end up in the leftover pass.
                var matches = existingGroups.Where(k => k[0].Mark == guid && k[0].Role == EnumKind.基礎).ToList();

                List<FoundationBuilder.ParamEntry> jobParams = jobMember.Constraints.ToList();

                //新規追加
                if (!matches.Any())
                {
                    if (AddMemberByType(buzaiType, jobMember.Ends, true))
                    {
                        var values = ToParamValues(jobParams, true);

                        AddCreatedMember(memberIndex, buzaiType, displayName, values, new List<Element> { null });
                    }

                    continue;
                }

                var nearestIndex = matches.Count > 1 ? FindNearestIndex(matches.Select(k => k[0]).ToList(), jobMember) : 0;

                //既存あり
                foreach (var match in matches.Select((k, l) => (k, l)))
                {
                    var existing = match.k;
                    var index = match.l;

                    var name = existing[0].Name;

                    ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        existing[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        buzaiType,
                        existing[0].Mark,
                        name,
                        jobMember.LevelName,
                        jobMember.XAxisNames,
                        jobMember.YAxisNames));

                    var diffIndex = ModelViewer.DiffMembers.Count - 1;

                    var existingParams = ConcatParams(existing.Select(k => k.Parameters).ToArray());

                    var elements = existing.Select(k => k.Element).ToList();

                    if (AddMemberByType(buzaiType, jobMember.Ends, true))
                    {
                        if (index == nearestIndex)
                        {
                            // Foundation-level parameters are compared by key, and pile groups are
                            // compared one by one in order.
                            var changes = CompareFoundationParams(jobParams, existingParams);

                            AddChangedMember(memberIndex, diffIndex, buzaiType, displayName, name, changes, elements);
                        }
                        else
                        {
                            var values = ToParamValues(existingParams, false);

                            AddDeletedMember(diffIndex, buzaiType, displayName, values, elements);
                        }
                    }

                    existingGroups.Remove(existing);
                }
            }

            foreach (var leftover in existingGroups)
            {
                var names = JoinNames(leftover);

                ModelViewer.DiffMembers.Add(
                        new ModelViewer.StructMember(
                        leftover[0].Points.Select(k => GeometryFuncs.GeometryUtils.ToVector3D(k)).ToList(),
                        buzaiType,
                        leftover[0].Mark,
                        names,
                        "",
                        null,
                        null));

                var diffIndex = ModelViewer.DiffMembers.Count - 1;

                if (IsInsideRange(leftover[0].Points))
                {
                    var leftoverParams = ConcatParams(leftover.Select(k => k.Parameters).ToArray());

                    var elements = leftover.Select(k => k.Element).ToList();

                    var values = ToParamValues(leftoverParams, false);

                    AddDeletedMember(diffIndex, buzaiType, names, values, elements);
                }
            }
        }

        /// <summary>
        /// Splits a flat pile parameter list into one group per pile. Each group starts at an entry
        /// named StringTable.Fragment4054Len8() and runs up to the next such entry. For example,
        /// starts at 2 and 5 in a list of 9 give groups 2–4 and 5–8, and entries before the first
        /// start are dropped.
        /// </summary>
        internal static List<(List<FoundationBuilder.ParamEntry>, Vector3D)> SplitPileGroups(List<FoundationBuilder.ParamEntry> parameters)
        {
            var ret = new List<(List<FoundationBuilder.ParamEntry>, Vector3D)>();

            var starts = parameters.Select((l, i) => (l, i)).Where(l => l.l.paramNameText == StringTable.Fragment4054Len8()).ToList();

            for (int i = 0; i < starts.Count; i++)
            {
                var start = starts[i].i;
                var end = (i == (starts.Count - 1)) ? parameters.Count : starts[i + 1].i;

                List<FoundationBuilder.ParamEntry> group = parameters.Skip(start).Take(end - start).ToList();

                // Each group must contain a StringTable.TextEnUpper() entry whose first value is a
                // Vector3D; otherwise the cast or the null result throws.
                var position = (Vector3D)group.Find(k => k.paramNameText == StringTable.TextEnUpper()).Values[0];

                ret.Add((group, position));
            }

            return ret;
        }

        /// <summary>
        /// Compares foundation parameters by key, then pairs pile groups by their position in the
        /// list. With 3 job groups and 2 existing groups, the first two pairs are compared and the
        /// third job group is added as new. With 2 job groups and 3 existing groups, the third
        /// existing group is listed with old values only.
        /// </summary>
        private static List<MemberRegistry.ParamValue> CompareFoundationParams(List<FoundationBuilder.ParamEntry> jobParams, List<FoundationBuilder.ParamEntry> existingParams)
        {
            var foundationParams = jobParams.Where(k => k.Kind == EnumKind.基礎).ToList();
            var baseFoundationParams = existingParams.Where(k => k.Kind == EnumKind.基礎).ToList();

            var ret = CompareParamsByKey(foundationParams, baseFoundationParams);

            var piles = jobParams.Where(k => k.Kind == EnumKind.杭).ToList();
            var basePiles = existingParams.Where(k => k.Kind == EnumKind.杭).ToList();

            var pileGroups = SplitPileGroups(piles);
            var baseGroups = SplitPileGroups(basePiles);

            // The count is taken before the loop below removes the paired groups. It marks where
            // the unpaired job groups begin.
            var baseCount = baseGroups.Count();

            foreach (var pileGroup in pileGroups)
            {
                if (baseGroups.Any())
                {
                    var matched = baseGroups[0];

                    ret.AddRange(CompareParamsByKey(pileGroup.Item1, matched.Item1));

                    baseGroups.RemoveAt(0);
                }
            }

            foreach (var rest in baseGroups)
            {
                ret.AddRange(ToParamValues(rest.Item1, false));
            }

            for (int y = baseCount; y < pileGroups.Count; y++)
            {
                ret.AddRange(ToParamValues(pileGroups[y].Item1, true));
            }

            return ret;
        }

        /// <summary>
        /// Pairs parameters by the key (ParamType, name, Kind). A key present on both sides gives
        /// an old and a new value. A key present only on the existing side gives an old value with
        /// a null new value. A key present only in the job adds nothing. The hidden flag is the
        /// inverse of IncludeInExport.
        /// </summary>
        private static List<MemberRegistry.ParamValue> CompareParamsByKey(List<FoundationBuilder.ParamEntry> jobParams, List<FoundationBuilder.ParamEntry> existingParams)
        {
            var ret = new List<MemberRegistry.ParamValue>();

            var keys = jobParams.Concat(existingParams).ToList().Select(k => (Type: k.ParamType, Name: k.paramNameText, Kind: k.Kind)).Distinct().ToList();

            foreach (var key in keys)
            {
                // Find returns the first entry with the key, so a repeated key on either side is
                // compared only once.
                var own = jobParams.Find(k => k.ParamType == key.Type && k.paramNameText == key.Name && k.Kind == key.Kind);
                var other = existingParams.Find(k => k.ParamType == key.Type && k.paramNameText == key.Name && k.Kind == key.Kind);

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
        /// With isNew true, each entry gives a null old value and its first entry's value as the
        /// new value. With isNew false, each entry gives its current Values as old and null as new.
        /// </summary>
        private static List<MemberRegistry.ParamValue> ToParamValues(List<FoundationBuilder.ParamEntry> parameters, bool isNew)
        {
            var ret = new List<MemberRegistry.ParamValue>();

            if (isNew)
            {
                foreach (var entry in parameters)
                {
                    ret.Add(new MemberRegistry.ParamValue(entry.paramNameText, null, entry.Entries.First().Item2, entry.ParamType, !entry.IncludeInExport, entry.Kind.ToDiffEnum()));
                }
            }
            else
            {
                foreach (var entry in parameters)
                {
                    ret.Add(new MemberRegistry.ParamValue(entry.paramNameText, entry.Values, null, entry.ParamType, !entry.IncludeInExport, entry.Kind.ToDiffEnum()));
                }
            }

            return ret;
        }

        #endregion

        #region 下請　配置諸やり方

        /// <summary>
        /// Groups document frame records by mark. A record alone under a mark stays single. An RC
        /// record and an S record are paired, RC first. With more than two records, each RC record
        /// is paired with the first S record whose ends lie within the RC record's half-width.
        /// Anything left over stays single.
        /// </summary>
        private static List<RevitModelHelper.MemberRecord[]> GroupByGuid(List<RevitModelHelper.MemberRecord> records, bool isBeam = false)
        {
            var groups = new List<RevitModelHelper.MemberRecord[]>();

            void AddSingle(RevitModelHelper.MemberRecord record)
            {
                groups.Add(new RevitModelHelper.MemberRecord[] { record });
            }

            foreach (var guid in records.Select(k => k.Mark).Distinct().ToList())
            {
                var sameMark = records.Where(k => k.Mark == guid).ToList();

                if (sameMark.Count == 1)
                {
                    AddSingle(sameMark[0]);
                }
                else if (sameMark.Count == 2)
                {
                    // Two records under one mark are paired only when their roles are exactly RC
                    // and S. Otherwise both are added as singles.
                    if (sameMark[0].Role == EnumKind.RC && sameMark[1].Role == EnumKind.S)
                    {
                        groups.Add(new RevitModelHelper.MemberRecord[] { sameMark[0], sameMark[1] });
                    }
                    else if (sameMark[0].Role == EnumKind.S && sameMark[1].Role == EnumKind.RC)
                    {
                        groups.Add(new RevitModelHelper.MemberRecord[] { sameMark[1], sameMark[0] });
                    }
                    else
                    {
                        AddSingle(sameMark[0]);
                        AddSingle(sameMark[1]);
                    }
                }
                else
                {
                    var rcs = sameMark.Where(k => k.Role == EnumKind.RC).ToList();
                    var steels = sameMark.Where(k => k.Role == EnumKind.S).ToList();

                    foreach (var rc in rcs)
                    {
                        // Beams use GetMaxHalfWidth and columns use GetHalfWidth. Both casts need
                        // the element to be a FamilyInstance.
                        var tolerance = isBeam ? GetMaxHalfWidth((FamilyInstance)rc.Element) : GetHalfWidth((FamilyInstance)rc.Element);

                        var paired = false;

                        foreach (var steel in steels)
                        {
                            // The ends may match in either direction, so an S member drawn in the
                            // opposite direction still pairs with the RC member.
                            if (rc.Points[0].DistanceTo(steel.Points[0]) < tolerance && rc.Points[1].DistanceTo(steel.Points[1]) < tolerance
                                || rc.Points[0].DistanceTo(steel.Points[1]) < tolerance && rc.Points[1].DistanceTo(steel.Points[0]) < tolerance)
                            {
                                paired = true;

                                groups.Add(new RevitModelHelper.MemberRecord[] { rc, steel });

                                // The break leaves the loop right after the removal, so the
                                // enumeration does not go on over the changed list, and each S
                                // record pairs at most once.
                                steels.Remove(steel);

                                break;
                            }
                        }

                        if (!paired)
                        {
                            groups.Add(new RevitModelHelper.MemberRecord[] { rc });
                        }
                    }

                    // Steel records that paired with no RC record are added as single-record
                    // groups.
                    foreach (var steel in steels)
                    {
                        groups.Add(new RevitModelHelper.MemberRecord[] { steel });
                    }
                }
            }

            return groups;
        }

        /// <summary>
        /// Takes the largest dimension parameter listed in three component lists of the RC square
        /// and RC round column mappings, read from the instance's type, and halves it. For example,
        /// values 600 and 800 give 400. The same fixed mappings are used whatever the instance's
        /// family is.
        /// </summary>
        internal static double GetHalfWidth(FamilyInstance instance)
        {
            var symbol = instance.Symbol;

            var length = 0.0;

            foreach (var i in new List<int>() { 0, 1, 2 })
            {
                var paramNames = i == 1 ? MappingTable.MappingsByFamily[(EnumFamily.RC角柱, EnumMappingBuzai.RC柱)].ComponentLists[StringTable.TextBarredO()].Item1 : i == 0 ? MappingTable.MappingsByFamily[(EnumFamily.RC角柱, EnumMappingBuzai.RC柱)].ComponentLists[StringTable.TextVe()].Item1 : MappingTable.MappingsByFamily[(EnumFamily.RC円柱, EnumMappingBuzai.RC柱)].ComponentLists[StringTable.TextIe()].Item1;

                foreach (var name in paramNames)
                {
                    length = Math.Max(length, RevitModelHelper.GetParameterNumberByName(symbol, name, false));
                }
            }

            return length / 2;
        }

        /// <summary>
        /// Finds the mapping whose family name equals the instance's family name, then takes the
        /// largest listed dimension from two component lists and halves it. With beamFlag false,
        /// the search uses EnumMappingBuzai.S小梁. When several families match, the last one wins;
        /// when none does, the fixed value 400 is returned.
        /// </summary>
        internal static double GetMaxHalfWidth(FamilyInstance instance)
        {
            var symbol = instance.Symbol;

            var familyName = symbol.FamilyName;

            var beamFlag = false;

            var mappingBuzai = beamFlag ? EnumMappingBuzai.S梁 : EnumMappingBuzai.S小梁;

            MappingTable.MappingEntry mapping = null;

            foreach (EnumFamily family in Enum.GetValues(typeof(EnumFamily)))
            {
                if (family.GetMappingBuzai(beamFlag) == mappingBuzai && MappingTable.MappingsByFamily.ContainsKey((family, mappingBuzai)))
                {
                    var entry = MappingTable.MappingsByFamily[(family, mappingBuzai)];

                    if (entry.FamilyName == familyName)
                    {
                        mapping = entry;
                    }
                }
            }

            if (mapping == null)
            {
                return 400;
            }

            var length = 0.0;

            foreach (var i in new List<int>() { 0, 1 })
            {
                var paramNames = i == 0 ? mapping.ComponentLists[StringTable.TextVe()].Item1 : mapping.ComponentLists[StringTable.TextBarredO()].Item1;

                foreach (var name in paramNames)
                {
                    length = Math.Max(length, RevitModelHelper.GetParameterNumberByName(symbol, name, false));
                }
            }

            return length / 2;
        }

        /// <summary>
        /// Groups foundation and pile records by mark. One foundation takes all the piles. With no
        /// foundation, each pile is its own group. With several foundations, each pile joins the
        /// foundation whose first point is nearest.
        /// </summary>
        private static List<RevitModelHelper.MemberRecord[]> GroupFoundations(List<RevitModelHelper.MemberRecord> records)
        {
            var result = new List<RevitModelHelper.MemberRecord[]>();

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

                // The foundation, when present, always comes first in the array.
                // CompareFoundations relies on this when it checks the first record's Role.
                result.Add(group.ToArray());
            }

            foreach (var guid in records.Select(k => k.Mark).Distinct().ToList())
            {
                var sameMark = records.Where(k => k.Mark == guid).ToList();
                var foundations = sameMark.Where(k => k.Role == EnumKind.基礎).ToList();
                var piles = sameMark.Where(k => k.Role == EnumKind.杭).ToList();

                if (foundations.Count == 1)
                {
                    AddFoundationGroup(foundations[0], piles);
                }
                else if (foundations.Count == 0)
                {
                    foreach (var pile in piles)
                    {
                        result.Add(new RevitModelHelper.MemberRecord[] { pile });
                    }
                }
                else
                {
                    var groups = foundations.Select(k => (Foundation: k, Piles: new List<RevitModelHelper.MemberRecord>())).ToList();

                    foreach (var pile in piles)
                    {
                        // Distances are measured between first points. On a tie, the first
                        // foundation in list order takes the pile.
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

            return result;
        }

        #endregion

        /// <summary>
        /// Checks that no type name in the pending changes would need two different RC/S
        /// family-name combinations. If one would, it shows an error listing the clashing names and
        /// returns false. Walls and slabs are not checked.
        /// </summary>
        internal static bool ValidateNoDuplicates()
        {
            bool result = true;

            var clashingNames = new List<string>();

            var entries = new List<(string, string, string)>();

            foreach (var change in MemberRegistry.Changes)
            {
                if (change.BuzaiType != EnumBuzaiType.壁 && change.BuzaiType != EnumBuzaiType.スラブ)
                {
                    // The first S-kind parameter supplies the steel name. The first parameter of
                    // any other kind supplies the RC name, and a missing one gives an empty
                    // string.
                    var steelParam = change.Params.Find(p => p.Kind == DiffCommon.EnumParamKind.S);
                    var rcParam = change.Params.Find(p => !(p.Kind == DiffCommon.EnumParamKind.S));

                    string rcFName;
                    string sFName;
                    string typeName;

                    // Which names count depends on the state. A renamed change uses the new values
                    // and CodePrefix. An unrenamed change uses the first Args when present and
                    // CodeSuffix. An added change counts only if IsFlagChanged. Any other state
                    // counts only when not marked IsDeleted, and then uses Args and CodeSuffix.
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
                        if (change.IsDeleted)
                        {
                            continue;
                        }

                        rcFName = rcParam == null ? "" : (string)rcParam.Args[0];
                        sFName = steelParam == null ? "" : (string)steelParam.Args[0];
                        typeName = change.CodeSuffix;
                    }

                    // Identical triples are stored once, so the same type with the same family
                    // names on several members is not a clash.
                    if (!entries.Any(e => e.Item1 == typeName && e.Item2 == rcFName && e.Item3 == sFName))
                    {
                        entries.Add((typeName, rcFName, sFName));
                    }
                }
            }

            foreach (var typeName in entries.Select(e => e.Item1).Distinct().ToList())
            {
                // A type name that appears with more than one distinct family pair clashes. For
                // example, ("T1", "A", "") and ("T1", "B", "") make T1 clash.
                if (entries.Count(e => e.Item1 == typeName) > 1)
                {
                    clashingNames.Add(typeName);
                }
            }

            if (clashingNames.Any())
            {
                string message = StringTable.LookupText151() + clashingNames.ConcatWith(StringTable.TextYu()) + StringTable.LookupText152();

                // An extra note is added when a clashing name is also the code suffix of a deleted
                // change.
                if (MemberRegistry.Changes.Any(c => clashingNames.Contains(c.CodeSuffix) && c.State == DiffCommon.EnumState.削除))
                {
                    message += StringTable.LookupText153();
                }

                MessageBox.Show(message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);

                result = false;
            }

            return result;
        }

        /// <summary>
        /// Applies the prepared changes inside one TransactionGroup and reports the elapsed time on
        /// success. The order of steps matters: grids and levels first, then types, then members
        /// that use those types, then project parameters.
        /// </summary>
        internal static bool RunFullSync()
        {
            var succeeded = true;

            DateTime started = DateTime.Now;

            var transactionGroup = new TransactionGroup(RevitModelHelper.Document, StringTable.LookupText140());
            transactionGroup.Start();

            try
            {
                using (var progress = new FrmProgressBar(StringTable.LookupText141(), "", 4, "", ""))
                {
                    progress.Show();

                    // Shared parameters are added first, and only in the 梓_差分更新 transfer mode.
                    if (AppState.CurrentTransType == EnumTransType.梓_差分更新)
                    {
                        FoundationBuilder.TryAddSharedParametersInTransaction();
                    }

                    progress.AdvanceProgress(1, StringTable.LookupText142(), "", "");
                    // The return values of the four steps are not checked. Each step shows its own
                    // error and rolls back only its own transaction, and the next step still runs.
                    RecreateGrids();

                    progress.AdvanceProgress(2, StringTable.LookupText143(), "", "");
                    UpdateLevels();

                    progress.AdvanceProgress(3, StringTable.LookupText144(), "", "");
                    ImportTypes();

                    progress.AdvanceProgress(4, StringTable.LookupText145(), "", "");
                    ApplyMembers();

                    FoundationBuilder.InitializeProjectParameters();

                    progress.Close();
                }
            }
            catch (Exception ex)
            {
                CommonHelpers.LogException(ex, "");

                MessageBox.Show(StringTable.LookupText146() + ex.Message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);

                succeeded = false;
            }

            // Assimilate merges the committed steps into one undo entry, on both success and
            // failure.
            transactionGroup.Assimilate();

            if (succeeded)
            {
                DateTime finished = DateTime.Now;

                TimeSpan elapsed = finished.Subtract(started);

                // TimeSpan.Hours is the hours component from 0 to 23, so a run of a day or longer
                // does not show its full number of hours.
                LogBuilder.AddEntry(EnumLogType.変換時間, $"{StringTable.LookupText147()}{elapsed.Hours}{StringTable.LookupText148()}{elapsed.Minutes}{StringTable.LookupText149()}{elapsed.Seconds}{StringTable.LookupText150()}", "", "");

                // The log form's mode depends on the transfer type: 差分変換 gets its own log kind,
                // and every other type gets the 梓 variant.
                using (FrmLog frmLog = new FrmLog(AppState.CurrentTransType == EnumTransType.差分変換 ? EnumLog.差分インポート_部材変換後 : EnumLog.差分インポート_部材変換後_梓, AppState.CurrentTransType))
                {
                    frmLog.ShowDialog();
                }
            }

            return succeeded;
        }

        #region 部材作成

        /// <summary>
        /// A created member has a job member index but no diff index (-1), the code as prefix, and
        /// an empty suffix.
        /// </summary>
        internal static void AddCreatedMember(int memberIndex, EnumBuzaiType buzaiType, string code, List<MemberRegistry.ParamValue> parameters, List<Element> elements)
        {
            MemberRegistry.Changes.Add(new MemberRegistry.MemberChange(memberIndex, -1, buzaiType, code, "", DiffCommon.EnumState.追加, false, false, false, false, false, false, false, false, false, parameters, elements));
        }

        /// <summary>
        /// A deleted member has no job member index (-1), only a diff index, and the code as
        /// suffix. Its last flag is the only one set to true.
        /// </summary>
        internal static void AddDeletedMember(int diffIndex, EnumBuzaiType buzaiType, string code, List<MemberRegistry.ParamValue> parameters, List<Element> elements)
        {
            MemberRegistry.Changes.Add(new MemberRegistry.MemberChange(-1, diffIndex, buzaiType, "", code, DiffCommon.EnumState.削除, false, false, false, false, false, false, false, false, true, parameters, elements));
        }

        /// <summary>
        /// A changed member refers to both the job member and the displayed document member.
        /// </summary>
        internal static void AddChangedMember(int memberIndex, int diffIndex, EnumBuzaiType buzaiType, string codePrefix, string codeSuffix, List<MemberRegistry.ParamValue> parameters, List<Element> elements)
        {
            MemberRegistry.Changes.Add(new MemberRegistry.MemberChange(memberIndex, diffIndex, buzaiType, codePrefix, codeSuffix, DiffCommon.EnumState.変更, false, false, false, false, false, false, false, false, false, parameters, elements));
        }

        #endregion

        #region インポート

        /// <summary>
        /// Finds or creates the Revit type for each record from BuildFamilyParams and writes its
        /// parameters, all in one transaction. Per-family failures are logged and skipped, so the
        /// transaction still commits whatever succeeded.
        /// </summary>
        private static bool ImportTypes()
        {
            var transaction = new Transaction(RevitModelHelper.Document, StringTable.LookupText138());

            var succeeded = true;

            transaction.Start();

            try
            {
                foreach (var record in MemberRegistry.Records)
                {
                    foreach (var parameterSet in record.ExtraInfo.Families)
                    {
                        try
                        {
                            var familyKind = parameterSet.Family;

                            var mapping = MappingTable.MappingsByFamily[(familyKind, familyKind.GetMappingBuzai(record.ExtraInfo.BuzaiType.IsBeam()))];

                            string code = record.ExtraInfo.Code;

                            Element type = null;

                            // Family-based kinds look for the symbol named by the code and
                            // duplicate the family's first symbol under that name when none is
                            // found.
                            if (record.BuzaiType == EnumBuzaiType.柱 || record.BuzaiType == EnumBuzaiType.梁 || record.BuzaiType == EnumBuzaiType.小梁 || record.BuzaiType == EnumBuzaiType.ブレース || record.BuzaiType == EnumBuzaiType.基礎)
                            {
                                var family = RevitModelHelper.FindFamilyByName(mapping.FamilyName);

                                type = RevitModelHelper.FindFamilySymbolByName(family, record.ExtraInfo.Code);

                                if (type == null)
                                {
                                    type = RevitModelHelper.DuplicateFirstFamilySymbol(family, record.ExtraInfo.Code);
                                }
                            }
                            else if (record.BuzaiType == EnumBuzaiType.壁)
                            {
                                // Walls and slabs duplicate a default type for 追加 and look the
                                // type up by name for 変更. Any other state leaves type null.
                                if (record.State == DiffCommon.EnumState.追加)
                                {
                                    type = RevitModelHelper.DuplicateDefaultWallType(code);
                                }
                                else if (record.State == DiffCommon.EnumState.変更)
                                {
                                    type = RevitModelHelper.FindWallTypeByName(code);
                                }
                            }
                            else if (record.BuzaiType == EnumBuzaiType.スラブ)
                            {
                                if (record.State == DiffCommon.EnumState.追加)
                                {
                                    type = RevitModelHelper.DuplicateDefaultFloorType(code);
                                }
                                else if (record.State == DiffCommon.EnumState.変更)
                                {
                                    type = RevitModelHelper.FindFloorTypeByName(code);
                                }
                            }

                            var parameters = parameterSet.Parameters;

                            //新規
                            if (record.State == DiffCommon.EnumState.追加)
                            {
                                // A new type gets every parameter of the set.
                                foreach (var parameter in parameters)
                                {
                                    parameter.ApplyToElement(type);
                                }
                            }
                            //変更
                            else if (record.State == DiffCommon.EnumState.変更)
                            {
                                // A changed type gets only the parameter classes whose option is
                                // set: IsFlagged applies byType, IsFixed applies byInstance, and
                                // IsLinked applies Common. For example, IsFlagged and IsLinked
                                // without IsFixed apply the byType and Common parameters but not
                                // the byInstance ones.
                                for (int i = 0; i <= 2; i++)
                                {
                                    bool apply;

                                    switch (i)
                                    {
                                        case 0:
                                            apply = record.IsFlagged;
                                            break;
                                        case 1:
                                            apply = record.IsFixed;
                                            break;
                                        default:
                                            apply = record.IsLinked;
                                            break;
                                    }

                                    if (apply)
                                    {
                                        var paramType = i == 0 ? EnumParamType.byType : i == 1 ? EnumParamType.byInstance : EnumParamType.Common;

                                        foreach (var parameter in parameters.Where(k => k.ParamType == paramType).ToList())
                                        {
                                            parameter.ApplyToElement(type);
                                        }
                                    }
                                }
                            }

                            if (record.BuzaiType == EnumBuzaiType.壁)
                            {
                                // Layers are rebuilt when the record is new or IsFixed is set, and
                                // IsFlagged is passed on as well.
                                FoundationBuilder.SetWallLayer(type, record.Parameters, record.IsFlagged, record.IsFixed || record.State == DiffCommon.EnumState.追加);
                            }
                            else if (record.BuzaiType == EnumBuzaiType.スラブ)
                            {
                                FoundationBuilder.SetSlabLayer(type, record.Parameters, record.IsFlagged, record.IsFixed || record.State == DiffCommon.EnumState.追加);
                            }
                        }
                        catch (Exception ex)
                        {
                            CommonHelpers.LogException(ex, "");
                        }
                    }
                }

                transaction.Commit();
            }
            catch (Exception ex)
            {
                succeeded = false;

                ConfigFormHandler.ShowErrorMessage(StringTable.LookupText139(), ex);
                transaction.RollBack();
            }

            return succeeded;
        }

        /// <summary>
        /// Applies member changes in one transaction. Existing columns have their end joins
        /// disallowed first, then flagged additions are placed, changes are applied, and marked
        /// deletions are carried out. Any exception outside the per-change catch rolls everything
        /// back.
        /// </summary>
        private static bool ApplyMembers()
        {
            var transaction = new Transaction(RevitModelHelper.Document, StringTable.LookupText136());

            var succeeded = true;

            transaction.Start();
            try
            {
                FoundationBuilder.ResolveCoverType();

                // Joins are disallowed on the elements of every column change that is not an
                // addition, before any column is moved or deleted. Each element is cast to
                // FamilyInstance.
                foreach (var change in MemberRegistry.Changes.Where(k => k.BuzaiType == EnumBuzaiType.柱 && !(k.State == DiffCommon.EnumState.追加)))
                {
                    foreach (var element in change.Elements)
                    {
                        RevitModelHelper.DisallowJoinsAtEnds((FamilyInstance)element);
                    }
                }

                // Only additions with IsFlagChanged are placed. Columns, girders and beams are
                // written twice, once for RC and once for S, and WriteMember returns when the job
                // has no member of that kind.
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

                foreach (var entry in MemberRegistry.Changes.Select((k, i) => (k, i)))
                {
                    var change = entry.k;

                    if (change.State == DiffCommon.EnumState.変更)
                    {
                        // A failure on one change is swallowed without logging, so the remaining
                        // changes still apply.
                        try
                        {
                            switch (change.BuzaiType)
                            {
                                case EnumBuzaiType.柱:
                                    FoundationBuilder.ApplyColumnChange(change);
                                    break;
                                case EnumBuzaiType.梁:
                                case EnumBuzaiType.小梁:
                                    FoundationBuilder.ApplyBeamChange(change);
                                    break;
                                case EnumBuzaiType.ブレース:
                                    FoundationBuilder.ApplyBraceChange(change);
                                    break;
                                case EnumBuzaiType.壁:
                                    FoundationBuilder.ApplyWallData(change);
                                    break;
                                case EnumBuzaiType.スラブ:
                                    FoundationBuilder.ApplyFloorRequest(change);
                                    break;
                                case EnumBuzaiType.基礎:
                                    FoundationBuilder.UpdatePileGroup(change);
                                    break;
                            }
                        }
                        catch
                        {
                        }
                    }
                }

                // Only deletions marked IsDeleted are removed. Frame kinds remove every element of
                // the group, while walls, slabs and foundations remove only the first element.
                foreach (var change in MemberRegistry.Changes.Where(k => k.State == DiffCommon.EnumState.削除 && k.IsDeleted))
                {
                    switch (change.BuzaiType)
                    {
                        case EnumBuzaiType.柱:
                        case EnumBuzaiType.梁:
                        case EnumBuzaiType.小梁:
                        case EnumBuzaiType.ブレース:
                            foreach (var element in change.Elements)
                            {
                                RevitModelHelper.DeleteWithAnalytical(element);
                            }
                            break;
                        case EnumBuzaiType.壁:
                        case EnumBuzaiType.スラブ:
                            RevitModelHelper.DeleteWithAnalyticalPanel(change.Elements[0]);
                            break;
                        case EnumBuzaiType.基礎:
                            RevitModelHelper.Document.Delete(change.Elements[0].Id);
                            break;
                    }
                }

                transaction.Commit();
            }
            catch (Exception ex)
            {
                succeeded = false;

                ConfigFormHandler.ShowErrorMessage(StringTable.LookupText137(), ex);

                transaction.RollBack();
            }

            return succeeded;
        }

        /// <summary>
        /// Places one job member in the document. The job member is found through the guid stored
        /// in the change's StringTable.TextTheta() parameter, and the placement routine is picked
        /// by change type and, for frames, by RC or S kind. A missing guid parameter or a null
        /// value ends the method without placing anything.
        /// </summary>
        internal static void WriteMember(MemberRegistry.MemberChange change, EnumKind kind = EnumKind.no)
        {
            var guid = (string)(change.Params.Find(p => p.Name == StringTable.TextTheta())?.ValueOutput ?? "");

            if (guid == "")
            {
                return;
            }

            var members = FrameBuilder.Members.Where(m => m.Guid == guid).ToList();
            // The first job member with the guid is used for panels, braces and foundations. Frame
            // kinds pick the member of the requested kind instead and return when none exists.
            var member = members[0];

            if (change.BuzaiType == EnumBuzaiType.柱 || change.BuzaiType == EnumBuzaiType.梁 || change.BuzaiType == EnumBuzaiType.小梁)
            {
                member = members.Find(m => m.Kind == kind);

                if (member == null)
                {
                    return;
                }
            }

            switch (change.BuzaiType)
            {
                case EnumBuzaiType.柱:
                    {
                        // The type table is chosen by MemberType, and member.TypeIndex indexes
                        // into it.
                        CCCSTAxStructure column = member.MemberType == EnumBuzai.柱 ? GarroLor.JobData.CCCSTA[member.TypeIndex] : member.MemberType == EnumBuzai.間柱 ? GarroLor.JobData.PPPSTA[member.TypeIndex] : GarroLor.JobData.FCCSTA[member.TypeIndex];

                        bool isStud = member.MemberType == EnumBuzai.間柱;
                        bool isFoundationColumn = member.MemberType == EnumBuzai.基礎柱;

                        if (member.Kind == EnumKind.RC)
                        {
                            var angle = (double)member.Constraints.Find(p => p.paramNameText == StringTable.TextKaC())?.Values[0];

                            // Covers default to 40 on each side. Ordinary columns take them from
                            // the section's Kbr values, while 間柱 and 基礎柱 keep the defaults.
                            var cover = (40.0, 40.0, 40.0, 40.0, 40.0);

                            if (!isStud && !isFoundationColumn)
                            {
                                var section = GarroLor.JobData.CChai[member.SectionIndex];

                                cover = (section.Kbr.U, section.Kbr.D, section.Kbr.R, section.Kbr.L, section.Kbr.M);
                            }

                            FoundationBuilder.PlaceRcColumn(member.Ends[0], member.Ends[1], angle, guid, cover, column, out _, isStud, isFoundationColumn);

                            return;
                        }

                        if (member.Kind == EnumKind.S)
                        {
                            // The steel angle comes from GetAnglePattern. For 間柱 the section is
                            // converted through SetCCChai from the PPhai table; otherwise the
                            // CChai table is used directly.
                            double angle = isStud ? JobLoader.GetAnglePattern(column, GarroLor.SetDataClass.SetCCChai(GarroLor.JobData.PPhai[member.SectionIndex]), false) : JobLoader.GetAnglePattern(column, GarroLor.JobData.CChai[member.SectionIndex], false);

                            // 間柱 never get a joint, and their joint position is 0.
                            bool hasJoint = !isStud && GarroLor.JobData.CChai[member.SectionIndex].Joint.Flag == 1;

                            double jointPos = isStud ? 0 : GarroLor.JobData.CChai[member.SectionIndex].Joint.Pos;

                            FoundationBuilder.PlaceSteelColumn(member.Ends[0], member.Ends[1], angle, guid, hasJoint, jointPos, column, isStud, false);

                            return;
                        }

                        break;
                    }

                case EnumBuzaiType.梁:
                case EnumBuzaiType.小梁:
                    {
                        bool beam = change.BuzaiType == EnumBuzaiType.小梁;

                        // Picks the girder or beam type table by MemberType. Types not listed here
                        // give null.
                        GGGSTAxStructure girder = member.MemberType == EnumBuzai.基礎大梁 ? GarroLor.JobData.FGGSTA[member.TypeIndex] : (member.MemberType == EnumBuzai.大梁 ? GarroLor.JobData.GGGSTA[member.TypeIndex] : (member.MemberType == EnumBuzai.片持基礎大梁 ? GarroLor.JobData.CFGSTA[member.TypeIndex] : (member.MemberType == EnumBuzai.片持大梁 ? GarroLor.JobData.CGGSTA[member.TypeIndex] : (member.MemberType == EnumBuzai.基礎小梁 ? GarroLor.JobData.FBBSTA[member.TypeIndex] : (member.MemberType == EnumBuzai.小梁 ? GarroLor.JobData.BBBSTA[member.TypeIndex] : (member.MemberType == EnumBuzai.片持基礎小梁 ? GarroLor.JobData.CFBSTA[member.TypeIndex] : (member.MemberType == EnumBuzai.片持小梁 ? GarroLor.JobData.CBBSTA[member.TypeIndex] : null)))))));

                        var isFoundation = (member.MemberType == EnumBuzai.基礎大梁 || member.MemberType == EnumBuzai.片持基礎大梁 || member.MemberType == EnumBuzai.基礎小梁 || member.MemberType == EnumBuzai.片持基礎小梁);

                        FoundationBuilder.ResolveFamilyPair(girder, null, out EnumFamily rcFamily, out EnumFamily steelFamily, out EnumOCI oci);

                        if (member.Kind == EnumKind.RC)
                        {
                            var angle = (double)member.Constraints.Find(p => p.paramNameText == StringTable.TextKaC())?.Values[0];

                            var haunchStart = 0.0;
                            var haunchEnd = 0.0;
                            var covers = (40.0, 40.0, 40.0, 40.0);

                            var rotation = 0.0;
                            var offset = 0.0;

                            // Girders take covers, haunch lengths and the family pair from their
                            // GGhai section. 小梁 keep the default covers and take their rotation
                            // from KOBAhai and their offset from the type's CDD.
                            if (!beam)
                            {
                                var hai = GarroLor.JobData.GGhai[member.SectionIndex];

                                covers = (hai.Kbr.U, hai.Kbr.D, hai.Kbr.R, hai.Kbr.L);

                                haunchStart = hai.SUIHEIRC.S;
                                haunchEnd = hai.SUIHEIRC.E;

                                FoundationBuilder.ResolveFamilyPair(girder, hai, out rcFamily, out steelFamily, out oci);
                            }
                            else
                            {
                                rotation = GarroLor.JobData.KOBAhai[member.SectionIndex].Angle;
                                offset = girder.CDD;
                            }

                            FoundationBuilder.PlaceRcBeam(member.Ends[0], member.Ends[1], member.MemberType, guid, haunchStart, haunchEnd, covers, girder, rcFamily, oci, beam, isFoundation, rotation, offset);

                            return;
                        }

                        if (member.Kind == EnumKind.S)
                        {
                            var haunchStart = 0.0;
                            var haunchEnd = 0.0;
                            var length = 0.0;

                            int sigStart;
                            int sigEnd;

                            (int, double, int, double) joints = (0, 0.0, 0, 0.0);

                            var rotation = 0.0;
                            var offset = 0.0;

                            // Steel girders also take a length, end values and joint data from
                            // GGhai. Steel 小梁 take their end values and angle from KOBAhai, and
                            // their offset from CShape.BB.
                            if (!beam)
                            {
                                var hai = GarroLor.JobData.GGhai[member.SectionIndex];

                                haunchStart = hai.SUIHEIRC.S;
                                haunchEnd = hai.SUIHEIRC.E;

                                FoundationBuilder.ResolveFamilyPair(girder, hai, out rcFamily, out steelFamily, out oci);

                                length = hai.DeLengS;
                                sigStart = hai.Sigu.S;
                                sigEnd = hai.Sigu.E;

                                joints = (hai.Joint.SF, hai.Joint.SL, hai.Joint.EF, hai.Joint.EL);
                            }
                            else
                            {
                                var hai = GarroLor.JobData.KOBAhai[member.SectionIndex];

                                sigStart = hai.Sigu.S;
                                sigEnd = hai.Sigu.E;
                                rotation = hai.Angle;

                                offset = girder.CShape.BB;
                            }

                            FoundationBuilder.PlaceSteelBeam(member.Ends[0], member.Ends[1], member.MemberType, guid, haunchStart, haunchEnd, length, sigStart, sigEnd, joints, girder, steelFamily, oci, beam, isFoundation, rotation, offset);

                            return;
                        }

                        break;
                    }

                case EnumBuzaiType.ブレース:
                    FoundationBuilder.PlaceBrace(member);
                    return;

                case EnumBuzaiType.壁:
                    // Opening guids come from the WWhai section for 壁 and from XWhai for any other
                    // wall type.
                    var openingGuids = member.MemberType == EnumBuzai.壁 ? GarroLor.JobData.WWhai[member.SectionIndex].Open.Remove0().Select(k => k.GUID).ToList() : GarroLor.JobData.XWhai[member.SectionIndex].Open.Remove0().Select(k => k.GUID).ToList();

                    FoundationBuilder.BuildWall(member.Ends, member.Mark, openingGuids, member.Guid);
                    return;

                case EnumBuzaiType.スラブ:
                    FoundationBuilder.CreateFloor(member);
                    return;

                case EnumBuzaiType.基礎:
                    // Foundations leave through break rather than return; nothing follows the
                    // switch, so the effect is the same.
                    FoundationBuilder.CreatePileGroup(member, null);
                    break;

                default:
                    return;
            }
        }

        #endregion

        /// <summary>
        /// Holds the document's members after LoadFrameGroups. The array lists hold RC/S pairs or a
        /// foundation with its piles, and the plain lists hold single brace, wall and slab records.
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

            /// <summary>
            /// Every list starts empty, so a kind with no document members is still enumerable by
            /// the compare methods.
            /// </summary>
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
