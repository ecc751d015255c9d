/*
 * Converts an imported structural model into a Revit document. RunConversion runs a fixed chain of
 * steps and stops at the first one that returns false: build mappings, import the model, confirm,
 * replace levels, create grids, convert members, then fix join order. Each step that edits Revit
 * opens its own Transaction, so a later failure leaves earlier committed work in place. Levels and
 * grids are built from FrameBuilder.Grid (ZLevels, XAxes, YAxes), so they depend on the import
 * that runs before them. The Add* helpers gather parameter name/value pairs into ParamEntry lists,
 * and most of them skip any key the MappingEntry does not contain.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using DiffCommon;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        private static RebarCoverType coverType;
        internal static List<RebarRecord> Records;

        /// <summary>
        /// Returns false as soon as any step fails, without rolling back steps that already
        /// committed. The log is emptied first, so the dialog at the end shows only this run's
        /// entries.
        /// </summary>
        internal static bool RunConversion()
        {
            var start = DateTime.Now;

            //ログクリア
            LogBuilder.entries = [];

            if (!MappingTable.BuildMappings(EnumTransType.初期変換))
            {
                return false;
            }

            if (!FrameBuilder.TryImportModel())
            {
                return false;
            }

            // Reset runs after a successful import but before the user confirms, so it happens
            // even when the confirmation then cancels.
            DetailCollector.ResetBoxes();

            if (!ConfirmConversion(EnumTransType.初期変換))
                return false;
            if (!ReplaceLevels())
                return false;
            if (!CreateGrids())
                return false;
            if (!ConvertMembers())
                return false;
            if (!RevitModelHelper.FixJoinOrder())
                return false;
            
            // Detail collection runs only in extended mode, and only after members exist and joins
            // are fixed.
            if (ConfigFormHandler.IsExtendedMode)
                DetailCollector.CollectDetails();

            InitializeProjectParameters();

            var end = DateTime.Now;
            // Hours, Minutes and Seconds are components, not totals. For example, 3725 seconds
            // logs as 1, 2 and 5, and any whole days in a run of over 24 hours are dropped.
            TimeSpan span = end.Subtract(start);
            LogBuilder.AddEntry(EnumLogType.変換時間, StringTable.LookupText147() + span.Hours + StringTable.LookupText148() + span.Minutes + StringTable.LookupText149() + span.Seconds + StringTable.LookupText150(), "", "");

            using FrmLog frm = new FrmLog(EnumLog.初期変換_部材変換後, DalraVik.EnumTransType.初期変換);
            // The modal log dialog blocks until it is closed, and true is returned only after
            // that.
            frm.ShowDialog();

            return true;
        }

        //通り芯・レベルを作る
        internal static bool ReplaceLevels()
        {
            // Reuses existing levels in elevation order, creates any extra levels that are needed,
            // and deletes the rest, all in one transaction that rolls back entirely on any
            // exception.
            bool succeeded = true;

            using Transaction tran = new(RevitModelHelper.Document, "通り芯・レベル");
            tran.Start();

            try
            {
                //レベルを作る
                var lstLevel = RevitModelHelper.GetLevels().OrderBy(x => x.Elevation).ToList();
                var lstViewFamilyType = RevitModelHelper.GetViewFamilyTypes();

                // Every existing level first gets a temporary indexed name, so the real names
                // assigned below cannot clash with a name still held by another level. Revit
                // rejects duplicate level names.
                foreach (var level in lstLevel.Select((x, i) => (x, i)))
                {
                    Level lev = level.x;
                    int index = level.i;
                    lev.Name = StringTable.Fragment20436Len42() + "-" + index;
                }

                // The i-th ZLevel is matched to the i-th lowest existing level. For example, with
                // 3 existing levels and 5 ZLevels, 3 are reused and 2 are created; with 5 existing
                // and 3 ZLevels, 3 are reused and 2 are deleted.
                foreach (var level in FrameBuilder.Grid.ZLevels.Select((x, i) => (x, i)))
                {
                    (string name, double elevation) = level.x;
                    int index = level.i;
                    if (index < lstLevel.Count())
                    {
                        Level lev = lstLevel[index];
                        lev.Elevation = RevitModelHelper.MmToFeet(elevation, 0);
                        lev.Name = name;
                    }
                    else
                    {
                        // A newly created level gets a plan view from the first view family type
                        // that GetViewFamilyTypes returns. If that list is empty, First throws and
                        // the whole transaction rolls back.
                        Level newLevel = Level.Create(RevitModelHelper.Document, RevitModelHelper.MmToFeet(elevation, 0));
                        newLevel.Name = name;

                        ViewPlan.Create(RevitModelHelper.Document, lstViewFamilyType.First().Id, newLevel.Id);
                    }
                }

                //余分なレベルを削除
                List<ElementId> lstDel = lstLevel.Where((x, i) => i >= FrameBuilder.Grid.ZLevels.Count()).Select(x => x.Id).ToList();
                RevitModelHelper.Document.Delete(lstDel);

                tran.Commit();
            }
            catch (Exception e)
            {
                succeeded = false;
                ConfigFormHandler.ShowErrorMessage("通り芯・レベルの作成エラー", e);
                tran.RollBack();
            }

            return succeeded;
        }

        /// <summary>
        /// Keeps only the highest existing level and deletes all the others, including anything
        /// hosted on them. It then reuses that level for the first ZLevel and creates a new level
        /// for each later one.
        /// </summary>
        internal static bool ResetLevels()
        {
            bool succeeded = true;

            using Transaction tran = new(RevitModelHelper.Document, "通り芯・レベル");
            tran.Start();

            try
            {
                var lev = RevitModelHelper.GetLevels();
                var col = new ElementClassFilter(typeof(ViewFamilyType));
                // Only floor-plan view family types are collected, so each created level gets a
                // floor plan view.
                var lstViewFamilyType = new FilteredElementCollector(RevitModelHelper.Document).WherePasses(col).OfType<ViewFamilyType>().Where(x => x.ViewFamily == ViewFamily.FloorPlan).ToList();

                lev = lev.OrderByDescending(x => x.Elevation).ToList();
                // Skip(1) on the list sorted by descending elevation deletes every level except
                // the highest one, which is kept as lev[0].
                var lstID = lev.Skip(1).Select(x => x.Id).ToList();

                RevitModelHelper.Document.Delete(lstID);

                bool isFirst = true;
                foreach (var level in FrameBuilder.Grid.ZLevels)
                {
                    if (isFirst)
                    {
                        Level lev2 = lev[0];
                        lev2.Elevation = RevitModelHelper.MmToFeet(level.Item2, 0);
                        lev2.Name = level.Item1;

                        isFirst = false;
                    }
                    else
                    {
                        Level lev2 = Level.Create(RevitModelHelper.Document, RevitModelHelper.MmToFeet(level.Item2, 0));
                        lev2.Name = level.Item1;

                        ViewPlan.Create(RevitModelHelper.Document, lstViewFamilyType.First().Id, lev2.Id);
                    }
                }

                tran.Commit();
            }
            catch (Exception e)
            {
                succeeded = false;
                // Unlike ReplaceLevels, a failure here is only logged and no message is shown to
                // the user. Callers learn of it only through the false return.
                CommonHelpers.LogException(e, "");
                tran.RollBack();
            }

            return succeeded;
        }

        /// <summary>
        /// Creates one grid line per X axis and one per Y axis. Each line overhangs the outermost
        /// perpendicular axis by 2000 at both ends, and each grid's vertical extent runs from 2000
        /// below the lowest ZLevel to 2000 above the highest.
        /// </summary>
        internal static bool CreateGrids()
        {
            bool succeeded = true;

            using Transaction tran = new(RevitModelHelper.Document, StringTable.ReadText19976Len6());
            tran.Start();

            try
            {
                //通り芯を作る
                foreach (var data in FrameBuilder.Grid.XAxes)
                {
                    // Axis values are converted with Toft. The X-axis line runs from the first Y
                    // axis minus 2000 to the last Y axis plus 2000, which assumes YAxes are in
                    // ascending order. An empty YAxes makes First throw, and the transaction rolls
                    // back.
                    XYZ p1 = new(data.Item2, FrameBuilder.Grid.YAxes.First().Item2 - 2000, 0);
                    XYZ p2 = new(data.Item2, FrameBuilder.Grid.YAxes.Last().Item2 + 2000, 0);
                    Grid grid = Grid.Create(RevitModelHelper.Document, Line.CreateBound(p1.Toft(), p2.Toft()));
                    grid.Name = data.Item1;

                    // For example, with ZLevels from 0 to 9000, the extents are -2000 to 11000
                    // before conversion.
                    grid.SetVerticalExtents((FrameBuilder.Grid.ZLevels.Min(x => x.Item2) - 2000).Toft(), (FrameBuilder.Grid.ZLevels.Max(x => x.Item2) + 2000).Toft());
                }

                foreach (var data in FrameBuilder.Grid.YAxes)
                {
                    XYZ p1 = new(FrameBuilder.Grid.XAxes.First().Item2 - 2000, data.Item2, 0);
                    XYZ p2 = new(FrameBuilder.Grid.XAxes.Last().Item2 + 2000, data.Item2, 0);
                    Grid grid = Grid.Create(RevitModelHelper.Document, Line.CreateBound(p1.Toft(), p2.Toft()));
                    grid.Name = data.Item1;

                    grid.SetVerticalExtents((FrameBuilder.Grid.ZLevels.Min(x => x.Item2) - 2000).Toft(), (FrameBuilder.Grid.ZLevels.Max(x => x.Item2) + 2000).Toft());
                }

                tran.Commit();
            }
            catch (Exception e)
            {
                succeeded = false;
                ConfigFormHandler.ShowErrorMessage(StringTable.ReadText19940Len22(), e);
                tran.RollBack();
            }

            return succeeded;
        }

        /// <summary>
        /// All member placement runs in a single transaction. The transaction is committed whenever
        /// no exception is thrown, even if a placement step returned false, and in that case the
        /// method still returns false.
        /// </summary>
        internal static bool ConvertMembers()
        {
            bool succeeded = false;

            using Transaction tran = new(RevitModelHelper.Document, "組部材配置");
            tran.Start();

            using (FrmProgressBar frm = new FrmProgressBar("初期変換", "", 2, "", ""))
            {
                frm.Show();

                try
                {
                    //プログレスバーのステップ①，メッセージ更新
                    frm.AdvanceProgress(1, StringTable.ReadText7518Len14(), "", "");

                    // Shared parameters and the cover type are resolved before any member
                    // conversion, because the conversions below run after them in this same
                    // transaction.
                    AddSharedParameters(false);

                    ResolveCoverType();

                    //柱
                    if (AppState.Settings.IncludeColumn)
                        ConvertStructureList(frm, JobData.CCCSTA.Remove0().ToList(), EnumBuzai.柱);
                    //基礎柱
                    if (AppState.Settings.IncludeFootingColumn)
                        ConvertStructureList(frm, JobData.FCCSTA.Remove0().ToList(), EnumBuzai.基礎柱);
                    //間柱
                    if (AppState.Settings.IncludeMidColumn)
                        ConvertStructureList(frm, JobData.PPPSTA.Remove0().ToList(), EnumBuzai.間柱);
                    //梁
                    if (AppState.Settings.IncludeGirder)
                    {
                        ConvertStructureList(frm, JobData.GGGSTA.Remove0().ToList(), EnumBuzai.大梁);
                        ConvertStructureList(frm, JobData.CGGSTA.Remove0().ToList(), EnumBuzai.片持大梁);
                        ConvertStructureList(frm, JobData.FGGSTA.Remove0().ToList(), EnumBuzai.基礎大梁);
                        ConvertStructureList(frm, JobData.CFGSTA.Remove0().ToList(), EnumBuzai.片持基礎大梁);
                    }
                    //小梁
                    if (AppState.Settings.IncludeSmallBeam)
                    {
                        ConvertStructureList(frm, JobData.BBBSTA.Remove0().ToList(), EnumBuzai.小梁);
                        ConvertStructureList(frm, JobData.CBBSTA.Remove0().ToList(), EnumBuzai.片持小梁);
                        ConvertStructureList(frm, JobData.FBBSTA.Remove0().ToList(), EnumBuzai.基礎小梁);
                        ConvertStructureList(frm, JobData.CFBSTA.Remove0().ToList(), EnumBuzai.片持基礎小梁);
                    }
                    //ブレース
                    if (AppState.Settings.IncludeBrace)
                        WriteAllBraceParams(frm);
                    //壁
                    if (AppState.Settings.IncludeWall)
                    {
                        ConvertStructureList(frm, JobData.WWWSTA.Remove0().ToList(), EnumBuzai.壁);
                        ConvertStructureList(frm, JobData.OWWSTA.Remove0().ToList(), EnumBuzai.雑壁);
                    }
                    //スラブ
                    if (AppState.Settings.IncludeSlab)
                        ImportFloors(frm);
                    //基礎
                    if (AppState.Settings.IncludeFootingBase)
                    {
                        ImportFootings(frm);
                        PlaceFoundationFamilies(frm);
                    }

                    // The steps are chained with && so that a step that returns false skips all
                    // later ones; basePlates from the column step is needed by the pile group
                    // step.
                    if (PlaceColumnsWithProgress(frm, out var basePlates) 
                        && PlaceBeamsWithProgress(frm) 
                        && PlaceBracesWithProgress(frm) 
                        && BuildAllWalls(frm) 
                        && PlaceFloorsWithProgress(frm) 
                        && CreatePileGroupsWithProgress(frm, basePlates))
                    {
                        // The progress form is hidden only on full success. It is closed after the
                        // try block in every case.
                        frm.Visible = false;
                        succeeded = true;
                    }
                    tran.Commit();
                }
                catch (Exception e)
                {
                    // The error title uses the current progress label, so it names the step that
                    // was running when the exception was thrown.
                    ConfigFormHandler.ShowErrorMessage($"{frm.labelMessage.Text}で例外エラー", e);
                    CommonHelpers.LogException(e, "");
                    tran.RollBack();
                }

                frm.Close();
            }

            return succeeded;
        }

        /// <summary>
        /// Builds a progress message from the member label, its symbol and a 1-based position out
        /// of the total.
        /// </summary>
        private static string BuildProgressText(string label, string fugo, int index, int count) => label + StringTable.ReadText19630Len10() + fugo + StringTable.ReadText19574Len6() + index + StringTable.ReadText19546Len6() + count + StringTable.LookupTextSuffix();

        internal static string FormatCountText(string label, int index, int count) => label + StringTable.LookupTextSeparator() + index + StringTable.ReadText19546Len6() + count + StringTable.LookupTextSuffix();

        /// <summary>
        /// Resets the progress bar maximum to the list length, so each member category restarts the
        /// bar from 1.
        /// </summary>
        private static void ConvertStructureList(FrmProgressBar frm, List<CCCSTAxStructure> columns, EnumBuzai enumBuzai)
        {
            int max = columns.Count();
            frm.progressBar.Maximum = max;
            foreach (var item in columns.Select((x, i) => (x, i)))
            {
                (var data, int i) = item;
                // The displayed index is i + 1, so the last item shows max out of max.
                frm.AdvanceProgress(i + 1, BuildProgressText(enumBuzai.ToText(false) + "編集：", data.Fugo, i + 1, max), "", "");
                ConvertStructure(data, enumBuzai);
            }
        }

        /// <summary>
        /// ST decides which parameter writers run. A value of 0 or 1 runs only the column writer, 2
        /// runs only the steel writer, 3 runs both, and any other value writes nothing.
        /// </summary>
        private static void ConvertStructure(CCCSTAxStructure data, EnumBuzai enumBuzai)
        {
            if (data.ST == 1 || data.ST == 3 || data.ST == 0)
            {
                WriteColumnParams(data, enumBuzai);
            }

            if (data.ST == 2 || data.ST == 3)
            {
                WriteSteelColumnParams(data, enumBuzai);
            }
        }

        /// <summary>
        /// Adds up to two entries for the element. The key entry holds every writable parameter the
        /// mapping lists for it, and the optional key2 entry holds only text values.
        /// </summary>
        internal static void AddParameterValues(List<ParamEntry> lst, MappingTable.MappingEntry mapping, Element el, DiffCommon.EnumParamType type, string key, EnumKind enumKind = EnumKind.no, string key2 = "")
        {
            if (mapping.ComponentLists.ContainsKey(key))
            {
                List<(string Key, object Value)> parametersVals = new();
                foreach (var item in mapping.ComponentLists[key].Item1)
                {
                    var parameter = el.LookupParameter(item);
                    if (parameter != null && !parameter.IsReadOnly)
                    {
                        // Numeric and other non-string parameters are read as numbers. String
                        // parameters keep their text.
                        if (parameter.StorageType != StorageType.String)
                        {
                            parametersVals.Add((item, RevitModelHelper.GetParameterNumberByName(el, item, false)));
                        }
                        else
                        {
                            parametersVals.Add((item, RevitModelHelper.GetParameterTextByName(el, item)));
                        }
                    }
                }

                // An entry is added only when at least one listed parameter exists on the element
                // and is writable, so unmatched keys produce no entry.
                if (parametersVals.Count() > 0)
                {
                    lst.Add(new(key, parametersVals, type, false, enumKind, false, true));
                }
            }

            // An empty key2 means no second entry. Its values are always read as text, whatever
            // the parameter's storage type.
            if (key2 != "" && mapping.ComponentLists.ContainsKey(key2))
            {
                List<(string Key, object Value)> parametersVals2 = new();
                foreach (var item in mapping.ComponentLists[key2].Item1)
                {
                    if (RevitModelHelper.HasWritableParameter(el, item))
                    {
                        parametersVals2.Add((item, RevitModelHelper.GetParameterTextByName(el, item)));
                    }
                }

                if (parametersVals2.Count() > 0)
                {
                    lst.Add(new(key2, parametersVals2, type, false, enumKind, false, true));
                }
            }
        }

        /// <summary>
        /// Adds a single entry named after the parameter itself, with no mapping lookup. Nothing is
        /// added when the element has no writable parameter of that name.
        /// </summary>
        internal static void AddSingleParameter(List<ParamEntry> lst, Element? el, string key, DiffCommon.EnumParamType type, EnumKind enumKind = EnumKind.no, bool isNotDefCheck = false, bool IsDelr = true, int typeInt = 0)
        {
            if (!RevitModelHelper.HasWritableParameter(el, key))
                return;

            object val;
            // typeInt chooses the reader: 1 reads an integer, 2 reads a number, and any other
            // value reads text.
            if (typeInt == 1)
            {
                val = RevitModelHelper.GetParameterIntByName(el, key);
            }
            else if (typeInt == 2)
            {
                val = RevitModelHelper.GetParameterNumberByName(el, key, false);
            }
            else
            {
                val = RevitModelHelper.GetParameterTextByName(el, key);
            }
            List<(string Key, object Value)> parametersVals = new() { (key, val) };
            lst.Add(new(key, parametersVals, type, false, enumKind, false, IsDelr));
        }

        /// <summary>
        /// Collects the text values of the writable parameters the mapping lists under key into one
        /// entry. Nothing is added if the mapping lacks the key or no parameter matches.
        /// </summary>
        internal static void AddGroupValues(List<ParamEntry> lst, MappingTable.MappingEntry mapping, Element el, string key, DiffCommon.EnumParamType type, EnumKind enumKind = EnumKind.no, bool isNotDefCheck = false, bool IsDelr = true)
        {
            if (!mapping.ComponentLists.ContainsKey(key))
                return;

            List<(string Key, object Value)> parametersVals = new();
            foreach (var item in mapping.ComponentLists[key].Item1)
            {
                if (RevitModelHelper.HasWritableParameter(el, item))
                {
                    parametersVals.Add((item, RevitModelHelper.GetParameterTextByName(el, item)));
                }
            }

            if (!parametersVals.Any())
                return;

            lst.Add(new(key, parametersVals, type, false, enumKind, false, IsDelr));
        }

        /// <summary>
        /// Works like AddGroupValues but reads numbers, passing isNotDefCheck through to the number
        /// reader.
        /// </summary>
        internal static void AddGroupWithMode(List<ParamEntry> lst, MappingTable.MappingEntry mapping, Element el, string key, DiffCommon.EnumParamType type, EnumKind enumKind = EnumKind.no, bool isNotDefCheck = false, bool IsDelr = true)
        {
            if (!mapping.ComponentLists.ContainsKey(key))
                return;

            List<(string Key, object Value)> parametersVals = new();
            foreach (var item in mapping.ComponentLists[key].Item1)
            {
                if (RevitModelHelper.HasWritableParameter(el, item))
                {
                    parametersVals.Add((item, RevitModelHelper.GetParameterNumberByName(el, item, isNotDefCheck)));
                }
            }

            if (!parametersVals.Any())
                return;

            lst.Add(new(key, parametersVals, type, false, enumKind, false, IsDelr));
        }

        /// <summary>
        /// Works like AddGroupValues but reads integer values.
        /// </summary>
        internal static void AddGroupIdValues(List<ParamEntry> lst, MappingTable.MappingEntry mapping, Element el, string key, DiffCommon.EnumParamType type, EnumKind enumKind = EnumKind.no, bool IsDelr = true)
        {
            if (!mapping.ComponentLists.ContainsKey(key))
                return;

            List<(string Key, object Value)> parametersVals = new();
            foreach (var item in mapping.ComponentLists[key].Item1)
            {
                if (RevitModelHelper.HasWritableParameter(el, item))
                {
                    parametersVals.Add((item, RevitModelHelper.GetParameterIntByName(el, item)));
                }
            }

            if (!parametersVals.Any())
                return;

            lst.Add(new(key, parametersVals, type, false, enumKind, false, IsDelr));
        }

        /// <summary>
        /// Adds the entry unconditionally, with no mapping or element check.
        /// </summary>
        internal static void AddEntry(List<ParamEntry> lst, string key, object value, DiffCommon.EnumParamType type, EnumKind enumKind = EnumKind.no, bool isNotDefCheck = false, bool IsDelr = true, bool isAlwaysSet = false)
        {
            lst.Add(new(key, value, type, enumKind, isNotDefCheck, isAlwaysSet, IsDelr));
        }

        /// <summary>
        /// Adds the entry only when the mapping contains the key. The mapping is passed into the
        /// entry itself, not expanded here.
        /// </summary>
        internal static void AddMappedEntry(List<ParamEntry> lst, MappingTable.MappingEntry mapping, string key, object value, DiffCommon.EnumParamType type, EnumKind enumKind = EnumKind.no, bool isAlwaysSet = false, bool IsDelr = true, bool isNotDefCheck = false)
        {
            if (!mapping.ComponentLists.ContainsKey(key))
                return;

            lst.Add(new(mapping, key, value, type, enumKind, isAlwaysSet, isNotDefCheck, IsDelr));
        }

        /// <summary>
        /// Here key is the source value text, not a mapping key. It is split into a string part s1
        /// and a number part s2, which fill the parameters listed under key2 and key3.
        /// </summary>
        internal static void AddPairedParameters(List<ParamEntry> lst, MappingTable.MappingEntry mapping, Element el, string key, DiffCommon.EnumParamType type, string key2, EnumKind enumKind, bool isAlwaysSet = false, string key3 = "")
        {
            JobLoader.SplitUnitText(key, out string s1, out double s2);

            if (mapping.ComponentLists.ContainsKey(key2))
            {
                List<(string Key, object Value)> parametersVals = new();
                foreach (var item in mapping.ComponentLists[key2].Item1)
                {
                    var p = el?.LookupParameter(item);
                    // A missing, read-only or non-string parameter gets the number s2. A writable
                    // string parameter gets the full unsplit text. Unlike the other helpers, every
                    // listed parameter is added, so this entry is never empty when key2 is mapped.
                    if (p == null || p.IsReadOnly || p.StorageType != StorageType.String)
                    {
                        parametersVals.Add((item, s2));
                    }
                    else
                    {
                        parametersVals.Add((item, key));
                    }
                }

                lst.Add(new(key2, parametersVals, type, isAlwaysSet, enumKind, false, true));
            }

            // Each parameter under key3 gets the string part s1, with no check on whether it
            // exists or is writable.
            if (key3 != "" && mapping.ComponentLists.ContainsKey(key3))
            {
                List<(string Key, object Value)> parametersVals2 = new();
                foreach (var item in mapping.ComponentLists[key3].Item1)
                {
                    parametersVals2.Add((item, s1));
                }

                lst.Add(new(key3, parametersVals2, type, isAlwaysSet, enumKind, false, true));
            }
        }
    }
}
