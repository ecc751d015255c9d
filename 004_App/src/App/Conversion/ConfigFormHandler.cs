/*
 * Runs a configuration dialog (FrmConfInitial) for converting job data into a Revit model. The two
 * entry points stop early unless the license and mapping-file checks pass, show the dialog, and
 * then run either a conversion inside a transaction group or a full sync. While the dialog is
 * open, its handlers load a chosen job file, fill axis and level combo boxes from
 * GarroLor.JobData, enable member check boxes by job contents, and compare job levels and grids
 * against the model. On confirmation, the form state is copied into a new AppState.Settings object
 * whose extra fields depend on AppState.CurrentTransType and IsExtendedMode; these static values
 * are read by most methods here.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using DiffCommon;
using DalraVik;

namespace App.Conversion;

internal class ConfigFormHandler
{
    /// <summary>
    /// Static flag read by ReadFormSettings and PopulateFromJob. Only with EnumTransType.初期変換 does
    /// it make the detail range combos and check items get filled and read. Nothing in this class
    /// sets it.
    /// </summary>
    internal static bool IsExtendedMode = false;

    /// <summary>
    /// Each of the three prechecks returns early on false, so no dialog is shown and no transaction
    /// group is opened. The dialog is disposed before the conversion starts, and only an OK result
    /// goes on.
    /// </summary>
    internal static void RunTransactionGroup()
    {
        if (!LicenseManager.CheckLicense()) {
            return;
        }

        if (!MappingTable.CheckSmzFileExists()) {
            return;
        }

        if (!MappingTable.PrepareMappingFiles()) {
            return;
        }

        using (FrmConfInitial frmConfInitial = new ()) {
            if (frmConfInitial.ShowDialog() != DialogResult.OK) {
                return;
            }
        }

        // The group collects the transactions made during FoundationBuilder.RunConversion, and
        // Assimilate merges them into one undo step. If RunConversion throws, Assimilate is not
        // reached.
        var transactionGroup = new TransactionGroup(RevitModelHelper.Document, StringTable.LookupText098());
        transactionGroup.Start();
        FoundationBuilder.RunConversion();
        transactionGroup.Assimilate();
    }

    /// <summary>
    /// Uses the same gate as RunTransactionGroup. It also sorts levels and resets the log before
    /// the dialog, then runs ModelSync.RunFullSync instead of a transaction group.
    /// </summary>
    internal static void RunInitialSetup()
    {
        if (!LicenseManager.CheckLicense()) {
            return;
        }

        if (!MappingTable.CheckSmzFileExists()) {
            return;
        }

        if (!MappingTable.PrepareMappingFiles()) {
            return;
        }

        RevitModelHelper.SortLevelsByElevation();

        // A new list replaces any entries left from an earlier run before the dialog and the sync
        // can add to it.
        LogBuilder.entries = new List<LogBuilder.LogEntry>();
        using (FrmConfInitial frmConfInitial = new ()) {
            if (frmConfInitial.ShowDialog() != DialogResult.OK) {
                return;
            }
        }

        ModelSync.RunFullSync();
    }

    internal static void Noop()
    {
    }

    /// <summary>
    /// Builds a new MemberSettings that replaces the previous one, so fields not set here keep
    /// their defaults. Axis combos map SelectedIndex to a 1-based number, while level combos parse
    /// the number from the item text. Each pair is stored as (min, max), so picking a start after
    /// the end still gives an ordered range: xStart 5 and xEnd 2 give (2, 5).
    /// </summary>
    internal static void ReadFormSettings(FrmConfInitial form)
    {
        // With no selection SelectedIndex is -1, which becomes 0 here.
        int xStart = form.cmbXStart.SelectedIndex + 1;
        int xEnd = form.cmbXEnd.SelectedIndex + 1;
        int yStart = form.cmbYStart.SelectedIndex + 1;
        int yEnd = form.cmbYEnd.SelectedIndex + 1;
        // Level lists are filled in reverse order by PopulateFromJob, so the index does not match
        // the level number. The 1-based number written into the item text is parsed instead.
        int levelStart = ParseComboIndex(form.cmbLevelStart.Text);
        int levelEnd = ParseComboIndex(form.cmbLevelEnd.Text);

        AppState.Settings = new AppState.MemberSettings {
            Name = form.txtJobFile.Text,
            IsEnabled = form.chkUseRange.Checked,
            IncludeFoundation = form.chkIncludeFoundation.Checked,
            XAxisRange = (Math.Min(xStart, xEnd), Math.Max(xStart, xEnd)),
            YAxisRange = (Math.Min(yStart, yEnd), Math.Max(yStart, yEnd)),
            LevelRange = (Math.Min(levelStart, levelEnd), Math.Max(levelStart, levelEnd)),
            IncludeColumn = form.chkColumn.Checked,
            IncludeMidColumn = form.chkMidColumn.Checked,
            IncludeFootingColumn = form.chkFootingColumn.Checked,
            IncludeGirder = form.chkGirder.Checked,
            IncludeSmallBeam = form.chkSmallBeam.Checked,
            IncludeWall = form.chkWall.Checked,
            IncludeBrace = form.chkBrace.Checked,
            IncludeSlab = form.chkSlab.Checked,
            IncludeFootingBase = form.chkFootingBase.Checked,
            Offset = new XYZ((double)form.numOffsetX.Value, (double)form.numOffsetY.Value, 0.0),
            ShowTitle = form.chkShowTitle.Checked,
            Title = form.txtTitle.Text
        };
        // Extra fields are set only for EnumTransType.初期変換 with IsExtendedMode on, or for
        // EnumTransType.差分変換. Any other type keeps only the common settings above.
        if (AppState.CurrentTransType == EnumTransType.初期変換)
        {
            if (IsExtendedMode)
            {
                AppState.Settings.IsDetailed = form.chkDetailed.Checked;
                AppState.Settings.IsOutputEnabled = form.chkOutput.Checked;

                // The same locals are reused for the detail range combos. They are stored in
                // ExtraRangeA/B/C with the same min/max ordering.
                xStart = form.cmbDetailXStart.SelectedIndex + 1;
                xEnd = form.cmbDetailXEnd.SelectedIndex + 1;
                yStart = form.cmbDetailYStart.SelectedIndex + 1;
                yEnd = form.cmbDetailYEnd.SelectedIndex + 1;
                levelStart = ParseComboIndex(form.cmbDetailLevelStart.Text);
                levelEnd = ParseComboIndex(form.cmbDetailLevelEnd.Text);
                AppState.Settings.ExtraRangeA = (Math.Min(xStart, xEnd), Math.Max(xStart, xEnd));
                AppState.Settings.ExtraRangeB = (Math.Min(yStart, yEnd), Math.Max(yStart, yEnd));
                AppState.Settings.ExtraRangeC = (Math.Min(levelStart, levelEnd), Math.Max(levelStart, levelEnd));

                AppState.Settings.CheckWallSection = form.chkCheckWallSection.Checked;
                AppState.Settings.CheckBeamSection = form.chkCheckBeamSection.Checked;
                AppState.Settings.CheckColumn = form.chkCheckColumn.Checked;
                AppState.Settings.CheckBrace = form.chkCheckBrace.Checked;
                AppState.Settings.CheckFoundation = form.chkCheckFoundation.Checked;
                AppState.Settings.CheckSlab = form.chkCheckSlab.Checked;
                AppState.Settings.CheckHeight = form.chkCheckHeight.Checked;
                AppState.Settings.CheckLength = form.chkCheckLength.Checked;
                AppState.Settings.CheckWidth = form.chkCheckWidth.Checked;
                AppState.Settings.CheckJoint = form.chkCheckJoint.Checked;
                AppState.Settings.CheckFixture = form.chkCheckFixture.Checked;
            }
        }
        else if (AppState.CurrentTransType == EnumTransType.差分変換)
        {
            // NumericUpDown.Value is a decimal, so it is cast to double for the tolerance.
            AppState.Settings.Tolerance = (double)form.numTolerance.Value;
            AppState.Settings.Changes = new App.Project.MemberRegistry.ReportBuilder {
                IncludeNames = form.chkIncludeNames.Checked,
                IncludeFlags = form.chkIncludeFlags.Checked,
                IncludeDetails = form.chkIncludeDetails.Checked
            };
            // IncludeSmz is assigned only when the license has the SMZ feature; otherwise it keeps
            // the ReportBuilder default.
            if (LicenseManager.HasSmzFeature)
            {
                AppState.Settings.Changes.IncludeSmz = form.chkIncludeSmz.Checked;
            }
        }
    }

    /// <summary>
    /// Only enabled member boxes change, so member types the job lacks stay unchecked. The
    /// dependent group states are then recomputed from the new values.
    /// </summary>
    internal static void SetAllCheckBoxes(FrmConfInitial form, bool isChecked)
    {
        CollectEnabledCheckBoxes(form).ForEach(checkBox => checkBox.Checked = isChecked);
        UpdateDependentCheckStates(form);
    }

    /// <summary>
    /// Returns the enabled boxes among the nine member-type boxes, in a fixed order. An empty list
    /// means no member type is available for selection.
    /// </summary>
    internal static List<CheckBox> CollectEnabledCheckBoxes(FrmConfInitial form)
    {
        List<CheckBox> checkBoxes = new ();
        void AddIfEnabled(CheckBox checkBox)
        {
            if (checkBox.Enabled)
            {
                checkBoxes.Add(checkBox);
            }
        }

        AddIfEnabled(form.chkColumn);
        AddIfEnabled(form.chkMidColumn);
        AddIfEnabled(form.chkFootingColumn);
        AddIfEnabled(form.chkGirder);
        AddIfEnabled(form.chkSmallBeam);
        AddIfEnabled(form.chkWall);
        AddIfEnabled(form.chkBrace);
        AddIfEnabled(form.chkSlab);
        AddIfEnabled(form.chkFootingBase);

        return checkBoxes;
    }

    /// <summary>
    /// Opens a file dialog that starts at the current job path or, when that path is empty, at the
    /// stored data folder, and returns false on cancel. The form is filled only when the job loads,
    /// CheckJobNames returns false and ValidateLevels passes. Exceptions are logged and count as
    /// not loaded, and the finally block re-enables the form in every case.
    /// </summary>
    internal static bool ValidateAndInitialize(FrmConfInitial form)
    {
        string text = form.txtJobFile.Text;
        if (text == "") {
            text = DalraVik.ClsMain.Conf.Current.SbDataFolder;
        }

        if (!CommonHelpers.ShowOpenFileDialog(form, ref text, StringTable.LookupText095(), StringTable.LookupText096(), StringTable.LookupText097(), false)) {
            return false;
        }

        bool loaded = false;
        try {
            form.Enabled = false;
            form.txtJobFile.Text = text;
            if (JobLoader.TryLoadJobFile(text) && !FoundationBuilder.CheckJobNames() && ValidateLevels(form)) {
                PopulateFromJob(form);
                loaded = true;
            }
        } catch (Exception ex) {
            CommonHelpers.LogException(ex, "");
        } finally {
            form.Enabled = true;
        }

        // The range, member, check and offset groups and the OK button follow the load result, so
        // OK stays disabled after a failed load.
        SetLevelInputsEnabled(form, loaded);
        // The chosen file's folder plus a suffix becomes the next start folder. Errors from
        // building the path are swallowed so they cannot change the return value.
        try {
            DalraVik.ClsMain.Conf.Current.SbDataFolder = Path.GetDirectoryName(text) + StringTable.FolderSuffix();
        } catch {
        }

        return loaded;
    }

    /// <summary>
    /// Levels are compared only for EnumTransType.差分変換 and 梓_差分更新; every other type passes. The
    /// grid is rebuilt with the form offsets (0 when form is null). Job ZLevels and model levels
    /// are then compared first by count and then by name at each index; heights are not compared
    /// here. Either mismatch shows an error and returns false.
    /// </summary>
    internal static bool ValidateLevels(FrmConfInitial form)
    {
        if (AppState.CurrentTransType == EnumTransType.差分変換
            || AppState.CurrentTransType == EnumTransType.梓_差分更新)
        {
            double offsetX = form == null ? 0.0 : (double)form.numOffsetX.Value;
            double offsetY = form == null ? 0.0 : (double)form.numOffsetY.Value;
            FrameBuilder.BuildGrid(new XYZ(offsetX, offsetY, 0.0));

            List<Level> levels = RevitModelHelper.GetLevels();
            List<(string LevelName, double Height)> jobLevels = FrameBuilder.Grid.ZLevels.Select(x => x).ToList();
            List<(string Name, double Height)> modelLevels = (from level in levels
                select (level.Name, level.ProjectElevation.Tomm())).ToList();

            // For example, 5 job levels against 4 model levels fails here before any names are
            // checked.
            if (jobLevels.Count != modelLevels.Count) {
                MessageBox.Show(StringTable.LookupText092() + App.Project.ModelViewer.PlanLabel + StringTable.LookupText093(), ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            bool namesMatch = true;
            for (int i = 0; i < jobLevels.Count; i++) {
                if (jobLevels[i].Item1 != modelLevels[i].Name) {
                    namesMatch = false;
                    break;
                }
            }

            if (!namesMatch) {
                MessageBox.Show(StringTable.LookupText094(), ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        return true;
    }

    /// <summary>
    /// Called only after a successful load in ValidateAndInitialize. It builds labels from the job
    /// axis names and fills each start/end combo pair so the default selection spans the full
    /// range.
    /// </summary>
    private static void PopulateFromJob(FrmConfInitial form)
    {
        form.Enabled = true;
        SetLevelInputsEnabled(form, true);

        // Each label is prefix, 1-based index, separator, name and suffix. ParseComboIndex depends
        // on this layout to recover the index.
        var xNames = DiffCommon.EnumerableExt.Remove0(GarroLor.JobData.JikuName.Xname).Select((name, index) => $"{StringTable.XAxisPrefix()}{index + 1}{StringTable.AxisIndexSeparator()}{name}{StringTable.AxisLabelSuffix()}").ToList();
        var yNames = DiffCommon.EnumerableExt.Remove0(GarroLor.JobData.JikuName.Yname).Select((name, index) => $"{StringTable.YAxisPrefix()}{index + 1}{StringTable.AxisIndexSeparator()}{name}{StringTable.AxisLabelSuffix()}").ToList();
        // The level list is reversed, so its last item carries index 1. That is why the level
        // start selects the last item and the end selects the first: with levels listed 3, 2, 1,
        // the start gets 1 and the end gets 3.
        var levelNames = DiffCommon.EnumerableExt.Remove0(GarroLor.JobData.JikuName.Zname).Select((name, index) => $"{StringTable.LevelPrefix()}{index + 1}{StringTable.AxisIndexSeparator()}{name}{StringTable.AxisLabelSuffix()}").Reverse().ToList();
        form.chkUseRange.Checked = true;
        form.grpJobSelect.Enabled = false;
        FillComboBox(form.cmbXStart, xNames.ToArray(), true);
        FillComboBox(form.cmbXEnd, xNames.ToArray(), false);
        FillComboBox(form.cmbYStart, yNames.ToArray(), true);
        FillComboBox(form.cmbYEnd, yNames.ToArray(), false);
        FillComboBox(form.cmbLevelStart, levelNames.ToArray(), false);
        FillComboBox(form.cmbLevelEnd, levelNames.ToArray(), true);

        // A member type is enabled only when its job array has at least two entries. Girder, small
        // beam and wall combine several arrays with OR. The SyncCheckedToEnabled calls below then
        // check exactly the enabled boxes.
        form.chkColumn.Enabled = GarroLor.JobData.CCCSTA.Length >= 2;
        form.chkMidColumn.Enabled = GarroLor.JobData.PPPSTA.Length >= 2;
        form.chkFootingColumn.Enabled = GarroLor.JobData.FCCSTA.Length >= 2;
        form.chkGirder.Enabled = ((GarroLor.JobData.GGGSTA.Length >= 2 || GarroLor.JobData.CGGSTA.Length >= 2 || GarroLor.JobData.FGGSTA.Length >= 2) || GarroLor.JobData.CFGSTA.Length >= 2);
        form.chkSmallBeam.Enabled = ((GarroLor.JobData.BBBSTA.Length >= 2 || GarroLor.JobData.CBBSTA.Length >= 2 || GarroLor.JobData.FBBSTA.Length >= 2) || GarroLor.JobData.CFBSTA.Length >= 2);
        form.chkWall.Enabled = (GarroLor.JobData.WWWSTA.Length >= 2 || GarroLor.JobData.OWWSTA.Length >= 2);
        form.chkBrace.Enabled = GarroLor.JobData.BRACSTA.Length >= 2;
        form.chkSlab.Enabled = GarroLor.JobData.SSSSTA.Length >= 2;
        form.chkFootingBase.Enabled = GarroLor.JobData.FFFSTA.Length >= 2;
        SyncCheckedToEnabled(form.chkColumn);
        SyncCheckedToEnabled(form.chkMidColumn);
        SyncCheckedToEnabled(form.chkFootingColumn);
        SyncCheckedToEnabled(form.chkGirder);
        SyncCheckedToEnabled(form.chkSmallBeam);
        SyncCheckedToEnabled(form.chkWall);
        SyncCheckedToEnabled(form.chkBrace);
        SyncCheckedToEnabled(form.chkSlab);
        SyncCheckedToEnabled(form.chkFootingBase);
        // The detail combos are filled the same way as the main ones. Foundation and slab checks
        // are cleared, the other check items follow their Enabled state, and chkDetailed ends up
        // unchecked.
        if (AppState.CurrentTransType == EnumTransType.初期変換
            && IsExtendedMode)
        {
            form.chkDetailed.Checked = true;
            form.chkOutput.Checked = true;
            FillComboBox(form.cmbDetailXStart, xNames.ToArray(), true);
            FillComboBox(form.cmbDetailXEnd, xNames.ToArray(), false);
            FillComboBox(form.cmbDetailYStart, yNames.ToArray(), true);
            FillComboBox(form.cmbDetailYEnd, yNames.ToArray(), false);
            FillComboBox(form.cmbDetailLevelStart, levelNames.ToArray(), false);
            FillComboBox(form.cmbDetailLevelEnd, levelNames.ToArray(), true);
            form.grpDetailRange.Enabled = true;
            SyncCheckedToEnabled(form.chkCheckWallSection);
            SyncCheckedToEnabled(form.chkCheckBeamSection);
            SyncCheckedToEnabled(form.chkCheckColumn);
            SyncCheckedToEnabled(form.chkCheckBrace);
            SyncCheckedToEnabled(form.chkCheckHeight);
            SyncCheckedToEnabled(form.chkCheckLength);
            form.chkCheckFoundation.Checked = false;
            form.chkCheckSlab.Checked = false;
            SyncCheckedToEnabled(form.chkCheckWidth);
            SyncCheckedToEnabled(form.chkCheckJoint);
            SyncCheckedToEnabled(form.chkCheckFixture);
            form.chkDetailed.Checked = false;
        }

        // For EnumTransType.差分変換, chkIncludeFlags is enabled only when some job level height
        // differs from the model level at the same index. chkIncludeNames is enabled only when the
        // grids differ. Each box is then checked exactly when it is enabled.
        if (AppState.CurrentTransType == EnumTransType.差分変換)
        {
            form.chkIncludeFlags.Enabled = false;

            var jobLevels = FrameBuilder.Grid.ZLevels.Select(x => x).ToList();
            List<(string Name, double Height)> modelLevels = RevitModelHelper.GetLevels().Select(level => (level.Name, level.ProjectElevation.Tomm())).ToList();

            // The loop indexes both lists by the job count. This relies on ValidateLevels having
            // already rejected a count mismatch for this type. Heights are compared with exact
            // double equality, so any difference counts.
            for (int i = 0; i < jobLevels.Count; i++)
            {
                if (jobLevels[i].Item2 != modelLevels[i].Height)
                {
                    form.chkIncludeFlags.Enabled = true;
                    break;
                }
            }
            SyncCheckedToEnabled(form.chkIncludeFlags);

            form.chkIncludeNames.Enabled = false;
            // gridsMatch stays false unless the X count matches, every X grid matches, the Y count
            // matches and every Y grid matches.
            RevitModelHelper.GetSortedGrids(out var gridsX, out var gridsY);
            bool gridsMatch = false;
            if (gridsX.Count == FrameBuilder.Grid.XAxes.Count)
            {
                bool linesMatch = true;
                for (int i = 0; i < FrameBuilder.Grid.XAxes.Count; i++)
                {
                    var (Name, Height) = FrameBuilder.Grid.XAxes[i];

                    // An X grid is expected at its axis coordinate, running from 2000 before the
                    // first Y axis to 2000 past the last one. An axis at 6000 with Y axes from 0
                    // to 12000 expects (6000, -2000) to (6000, 14000). Each endpoint is compared
                    // against its own expected point within 1.0, so a grid drawn in the reverse
                    // direction does not match.
                    XYZ expectedStart = new XYZ(Height, FrameBuilder.Grid.YAxes[0].Item2 - 2000.0, 0.0);
                    XYZ expectedEnd = new XYZ(Height, FrameBuilder.Grid.YAxes.Last().Item2 + 2000.0, 0.0);

                    Grid grid = gridsX[i];
                    XYZ start = grid.Curve.GetEndPoint(0).ToXY().Tomm();
                    XYZ end = grid.Curve.GetEndPoint(1).ToXY().Tomm();

                    if (!GeometryFuncs.GeometryUtils.IsAlmostEqual(start, expectedStart, 1.0) || !GeometryFuncs.GeometryUtils.IsAlmostEqual(end, expectedEnd, 1.0))
                    {
                        linesMatch = false;
                        break;
                    }
                }

                if (linesMatch && gridsY.Count == FrameBuilder.Grid.YAxes.Count)
                {
                    for (int i = 0; i < FrameBuilder.Grid.YAxes.Count; i++)
                    {
                        var (Name, Height) = FrameBuilder.Grid.YAxes[i];

                        // Y grids are checked the same way, extending 2000 past the first and last
                        // X axes along X.
                        XYZ expectedStart = new XYZ(FrameBuilder.Grid.XAxes[0].Item2 - 2000.0, Height, 0.0);
                        XYZ expectedEnd = new XYZ(FrameBuilder.Grid.XAxes.Last().Item2 + 2000.0, Height, 0.0);

                        Grid grid = gridsY[i];
                        XYZ start = grid.Curve.GetEndPoint(0).ToXY().Tomm();
                        XYZ end = grid.Curve.GetEndPoint(1).ToXY().Tomm();

                        if (!GeometryFuncs.GeometryUtils.IsAlmostEqual(start, expectedStart, 1.0) || !GeometryFuncs.GeometryUtils.IsAlmostEqual(end, expectedEnd, 1.0))
                        {
                            linesMatch = false;
                            break;
                        }
                    }

                    gridsMatch = linesMatch;
                }
            }
            form.chkIncludeNames.Enabled = !gridsMatch;
            SyncCheckedToEnabled(form.chkIncludeNames);

            // In this path chkIncludeDetails is checked regardless of the comparisons above.
            form.chkIncludeDetails.Checked = true;
        }
    }

    /// <summary>
    /// Also called with false after a failed load. For EnumTransType.差分変換 the offset fields and
    /// title group stay disabled even when enabled is true; LoadOffsetFromSettings and
    /// LoadDifferenceOptions fill them instead.
    /// </summary>
    internal static void SetLevelInputsEnabled(FrmConfInitial form, bool enabled)
    {
        form.grpRange.Enabled = enabled;
        form.grpMembers.Enabled = enabled;
        form.grpCheckItems.Enabled = enabled;
        form.grpOffset.Enabled = enabled;
        form.btnOk.Enabled = enabled;

        if (AppState.CurrentTransType == EnumTransType.差分変換)
        {
            form.numOffsetX.Enabled = false;
            form.numOffsetY.Enabled = false;
            form.grpTitle.Enabled = false;
        }
    }

    /// <summary>
    /// Skipped entirely for EnumTransType.差分変換. The check item group is enabled when any of column,
    /// footing column, girder, small beam or footing base is checked.
    /// </summary>
    internal static void UpdateDependentCheckStates(FrmConfInitial form)
    {
        if (AppState.CurrentTransType == EnumTransType.差分変換)
        {
            return;
        }

        form.grpCheckItems.Enabled = form.chkColumn.Checked || form.chkFootingColumn.Checked || form.chkGirder.Checked || form.chkSmallBeam.Checked || form.chkFootingBase.Checked;
        form.grpDetailRange.Enabled = form.chkDetailed.Checked;
        form.grpExtraOption.Enabled = form.chkExtraOption.Checked;

        form.grpColumnChecks.Enabled = form.chkColumn.Checked || form.chkFootingColumn.Checked;
        form.grpGirderChecks.Enabled = form.chkGirder.Checked;
        form.grpBeamChecks.Enabled = form.chkSmallBeam.Checked;
        form.grpFootingChecks.Enabled = form.chkFootingBase.Checked;

        // Width and joint are enabled when the girder checks are active with the column or brace
        // check, or when the beam checks are active with the foundation or slab check; fixture
        // depends only on the beam condition. For example, girder plus chkCheckColumn enables
        // width and joint but leaves fixture disabled.
        var girderCondition = form.grpGirderChecks.Enabled && (form.chkCheckColumn.Checked || form.chkCheckBrace.Checked);
        var beamCondition = form.grpBeamChecks.Enabled && (form.chkCheckFoundation.Checked || form.chkCheckSlab.Checked);

        form.chkCheckWidth.Enabled = girderCondition || beamCondition;
        form.chkCheckJoint.Enabled = girderCondition || beamCondition;
        form.chkCheckFixture.Enabled = beamCondition;
    }

    /// <summary>
    /// Fails when no enabled member box is checked. The errors are joined with a separator after a
    /// heading text and shown under the form's title.
    /// </summary>
    internal static bool ValidateSelection(FrmConfInitial form)
    {
        List<string> errors = new ();
        bool anyChecked = (from x in CollectEnabledCheckBoxes(form)
                   where x.Checked
                   select x).Any();
        if (!anyChecked) {
            errors.Add(StringTable.LookupText090());
        }

        if (errors.Any()) {
            MessageBox.Show(StringTable.LookupText091() + (from x in errors
                select x).ConcatWith(StringTable.Fragment16Len4()), form.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
            return false;
        }

        return true;
    }

    /// <summary>
    /// Steps run in order: validate, store settings, then InitializeJob. The dialog closes with OK
    /// only when all three succeed, so any failure leaves it open for correction.
    /// </summary>
    internal static void ConfirmAndClose(FrmConfInitial form)
    {
        if (!ValidateSelection(form)) {
            return;
        }
        ReadFormSettings(form);
        if (!JobLoader.InitializeJob(form.txtJobFile.Text, true)) {
            return;
        }

        form.DialogResult = DialogResult.OK;
        form.Close();
    }

    /// <summary>
    /// After InitializeJob, the difference path adds a level check, a mapping build and a sync
    /// transaction; any false result leaves the dialog open. The main form is hidden while the
    /// confirmation form shows. It closes only when the confirmation returns OK; otherwise it
    /// becomes visible again for edits.
    /// </summary>
    internal static void ConfirmDifferenceAndClose(FrmConfInitial form)
    {
        if (!ValidateSelection(form)) {
            return;
        }
        ReadFormSettings(form);
        if (!JobLoader.InitializeJob(form.txtJobFile.Text, false)) {
            return;
        }
        if (!ValidateLevelData(form)) {
            return;
        }
        if (!MappingTable.BuildMappings(EnumTransType.差分変換)) {
            return;
        }
        if (!ModelSync.RunSyncTransaction()) {
            return;
        }
        using (FrmDiffConfirm frmDiffConfirm = new ()) {
            form.Visible = false;
            if (frmDiffConfirm.ShowDialog() == DialogResult.OK) {
                form.DialogResult = DialogResult.OK;
            }

            form.Visible = true;
        }
        if (form.DialogResult == DialogResult.OK) {
            form.Close();
        }
    }

    /// <summary>
    /// For EnumTransType.差分変換, parameter 1 is read as "x,y". The offsets change only when there are
    /// exactly two parts and both parse as decimals, so "100,-50" sets 100 and -50. Assigning a
    /// Value outside the control's Minimum/Maximum throws ArgumentOutOfRangeException.
    /// </summary>
    internal static void LoadOffsetFromSettings(FrmConfInitial form)
    {
        if (AppState.CurrentTransType == EnumTransType.差分変換) {
            string[] array = FoundationBuilder.GetParameterText(1).Split(',');
            if (array.Length == 2 && decimal.TryParse(array[0], out var result) && decimal.TryParse(array[1], out var result2)) {
                form.numOffsetX.Value = result;
                form.numOffsetY.Value = result2;
            }
        }
    }

    /// <summary>
    /// Parameter 2 is read as "flag,title". The box is checked only when the untrimmed first part
    /// equals the flag text exactly, and the title is trimmed. The title group is disabled whether
    /// or not the parameter parsed.
    /// </summary>
    internal static void LoadDifferenceOptions(FrmConfInitial form)
    {
        if (AppState.CurrentTransType == EnumTransType.差分変換) {
            string[] array = FoundationBuilder.GetParameterText(2).Split(',');
            if (array.Length == 2) {
                form.chkShowTitle.Checked = array[0] == StringTable.TrueFlagText();
                form.txtTitle.Text = array[1].Trim();
            }

            form.grpTitle.Enabled = false;
        }
    }

    internal static void CheckLevelCount(FrmConfInitial form)
    {
        var flag = ((GarroLor.JobData.JikuName.Zname.Length - 1)!= RevitModelHelper.GetLevels().Count); //レべル数は軸名 - 1
    }

    /// <summary>
    /// Appends the exception message after a separator, shows it under the system name, then logs
    /// the exception.
    /// </summary>
    internal static void ShowErrorMessage(string message, Exception ex)
    {
        message = message + StringTable.Fragment16Len4() + ex.Message;
        MessageBox.Show(message, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
        CommonHelpers.LogException(ex, "");
    }

    /// <summary>
    /// Outside Azs mode the grid is built from the form offsets (0 when form is null). In Azs mode
    /// the grid is reset to a new instance, and its ZLevels are then replaced by the model levels.
    /// </summary>
    internal static bool ValidateLevelData(FrmConfInitial form)
    {
        bool flag = true;

        if (!AppState.IsAzs)
        {
            double offsetX = form == null ? 0.0 : (double)form.numOffsetX.Value;
            double offsetY = form == null ? 0.0 : (double)form.numOffsetY.Value;
            FrameBuilder.BuildGrid(new XYZ(offsetX, offsetY, 0.0));
        }
        else
        {
            FrameBuilder.Grid = new ();
        }

        var levels = RevitModelHelper.GetLevels();
        List<(string LevelName, double Height)> jobLevels = FrameBuilder.Grid.ZLevels.Select(x => x).ToList();
        List<(string Name, double Height)> modelLevels = (from level in levels
            select (level.Name, level.ProjectElevation.Tomm())).ToList();
        if (AppState.IsAzs)
        {
            // Both arguments become the same model list, so the comparison runs the model levels
            // against themselves.
            jobLevels = modelLevels;
        }

        App.Project.LevelComparer.CompareLevels(jobLevels, modelLevels);
        return flag;
    }

    /// <summary>
    /// With an empty items array and selectFirst false, the index becomes -1, which leaves the box
    /// with no selection.
    /// </summary>
    private static void FillComboBox(ComboBox comboBox, string[] items, bool selectFirst = true)
    {
        comboBox.Items.Clear();
        comboBox.Items.AddRange(items);
        // When selectFirst is true the first item is selected, otherwise the last one.
        comboBox.SelectedIndex = selectFirst ? 0 : (items.Length - 1);
    }

    /// <summary>
    /// KeyPreview lets the form receive key events before the focused control, so Escape works
    /// wherever focus is.
    /// </summary>
    internal static void EnableEscapeToClose(Form form)
    {
        form.KeyDown += OnFormKeyDown;
        form.KeyPreview = true;
    }

    /// <summary>
    /// Escape is marked handled so controls do not also act on it, and the form is disposed
    /// directly rather than given a DialogResult.
    /// </summary>
    private static void OnFormKeyDown(object sender, KeyEventArgs e)
    {
        if (e.KeyCode == Keys.Escape) {
            e.Handled = true;
            ((Form)sender).Dispose();
        }
    }

    /// <summary>
    /// Wraps the executing assembly's version between two lookup texts.
    /// </summary>
    internal static string BuildVersionText() => $"{StringTable.LookupText082()}{Assembly.GetExecutingAssembly().GetName().Version}{StringTable.LookupText083()}";

    /// <summary>
    /// Read-only attributes are cleared first because a recursive DirectoryInfo.Delete fails on
    /// read-only entries.
    /// </summary>
    internal static void DeleteDirectory(string path)
    {
        DirectoryInfo directoryInfo = new (path);
        ClearReadOnlyAttributes(directoryInfo);
        directoryInfo.Delete(recursive: true);
    }

    /// <summary>
    /// Recurses through all subfolders. Setting Normal replaces every attribute on the entry, not
    /// just ReadOnly.
    /// </summary>
    internal static void ClearReadOnlyAttributes(DirectoryInfo directory)
    {
        if (directory.Attributes.HasFlag(FileAttributes.ReadOnly)) {
            directory.Attributes = FileAttributes.Normal;
        }

        FileInfo[] files = directory.GetFiles();
        foreach (FileInfo fileInfo in files) {
            if (fileInfo.Attributes.HasFlag(FileAttributes.ReadOnly)) {
                fileInfo.Attributes = FileAttributes.Normal;
            }
        }

        DirectoryInfo[] directories = directory.GetDirectories();
        foreach (DirectoryInfo directoryInfo in directories) {
            ClearReadOnlyAttributes(directoryInfo);
        }
    }

    /// <summary>
    /// Drops the first character of the label, takes the text before the separator and parses it. A
    /// failed parse leaves result at 0, which then sorts as the lowest end of a range.
    /// </summary>
    internal static int ParseComboIndex(string comboName)
    {
        string text = comboName.Remove(0, 1);
        int separatorIndex = text.IndexOf(StringTable.ReadTextAt592Length2());
        int.TryParse(text.Remove(separatorIndex), out int result);
        return result;
    }

    /// <summary>
    /// Called after Enabled is set, so a box ends up checked exactly when it is available.
    /// </summary>
    internal static void SyncCheckedToEnabled(CheckBox checkBox)
    {
        checkBox.Checked = checkBox.Enabled;
    }
}
