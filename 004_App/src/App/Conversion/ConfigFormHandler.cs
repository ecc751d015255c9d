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
    internal static bool IsExtendedMode = false;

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

        // The conversion runs inside one transaction group. Assimilate merges its transactions
        // into a single undoable step.
        var transactionGroup = new TransactionGroup(RevitModelHelper.Document, StringTable.LookupText098());
        transactionGroup.Start();
        FoundationBuilder.RunConversion();
        transactionGroup.Assimilate();
    }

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

        // The log is reset before each setup run so earlier entries are not carried over.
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

    internal static void ReadFormSettings(FrmConfInitial f)
    {
        // The combo labels are numbered index + 1, so adding 1 gives the 1-based axis number shown
        // to the user. Min and Max below keep each range as (low, high) whichever end the user
        // picked first.
        int num = f.cmbXStart.SelectedIndex + 1;
        int num2 = f.cmbXEnd.SelectedIndex + 1;
        int num3 = f.cmbYStart.SelectedIndex + 1;
        int num4 = f.cmbYEnd.SelectedIndex + 1;
        // The level lists are shown in reverse, so the selected index is not the level number. The
        // number is read back from the label text instead.
        int num5 = ParseComboIndex(f.cmbLevelStart.Text);
        int num6 = ParseComboIndex(f.cmbLevelEnd.Text);

        AppState.Settings = new AppState.MemberSettings {
            Name = f.txtJobFile.Text,
            IsEnabled = f.chkUseRange.Checked,
            IncludeFoundation = f.chkIncludeFoundation.Checked,
            HeightRange = (Math.Min(num, num2), Math.Max(num, num2)),
            SpanRange = (Math.Min(num3, num4), Math.Max(num3, num4)),
            DepthRange = (Math.Min(num5, num6), Math.Max(num5, num6)),
            IncludeColumn = f.chkColumn.Checked,
            IncludeMidColumn = f.chkMidColumn.Checked,
            IncludeFootingColumn = f.chkFootingColumn.Checked,
            IncludeGirder = f.chkGirder.Checked,
            IncludeSmallBeam = f.chkSmallBeam.Checked,
            IncludeWall = f.chkWall.Checked,
            IncludeBrace = f.chkBrace.Checked,
            IncludeSlab = f.chkSlab.Checked,
            IncludeFootingBase = f.chkFootingBase.Checked,
            Offset = new XYZ((double)f.numOffsetX.Value, (double)f.numOffsetY.Value, 0.0),
            ShowTitle = f.chkShowTitle.Checked,
            Title = f.txtTitle.Text
        };
        if (AppState.CurrentTransType == EnumTransType.初期変換)
        {
            if (IsExtendedMode)
            {
                AppState.Settings.IsDetailed = f.chkDetailed.Checked;
                AppState.Settings.IsOutputEnabled = f.chkOutput.Checked;

                num = f.cmbDetailXStart.SelectedIndex + 1;
                num2 = f.cmbDetailXEnd.SelectedIndex + 1;
                num3 = f.cmbDetailYStart.SelectedIndex + 1;
                num4 = f.cmbDetailYEnd.SelectedIndex + 1;
                num5 = ParseComboIndex(f.cmbDetailLevelStart.Text);
                num6 = ParseComboIndex(f.cmbDetailLevelEnd.Text);
                AppState.Settings.ExtraRangeA = (Math.Min(num, num2), Math.Max(num, num2));
                AppState.Settings.ExtraRangeB = (Math.Min(num3, num4), Math.Max(num3, num4));
                AppState.Settings.ExtraRangeC = (Math.Min(num5, num6), Math.Max(num5, num6));

                AppState.Settings.CheckWallSection = f.chkCheckWallSection.Checked;
                AppState.Settings.CheckBeamSection = f.chkCheckBeamSection.Checked;
                AppState.Settings.CheckColumn = f.chkCheckColumn.Checked;
                AppState.Settings.CheckBrace = f.chkCheckBrace.Checked;
                AppState.Settings.CheckFoundation = f.chkCheckFoundation.Checked;
                AppState.Settings.CheckSlab = f.chkCheckSlab.Checked;
                AppState.Settings.CheckHeight = f.chkCheckHeight.Checked;
                AppState.Settings.CheckLength = f.chkCheckLength.Checked;
                AppState.Settings.CheckWidth = f.chkCheckWidth.Checked;
                AppState.Settings.CheckJoint = f.chkCheckJoint.Checked;
                AppState.Settings.CheckFixture = f.chkCheckFixture.Checked;
            }
        }
        else if (AppState.CurrentTransType == EnumTransType.差分変換)
        {
            AppState.Settings.Tolerance = (double)f.numTolerance.Value;
            AppState.Settings.Changes = new App.Project.MemberRegistry.ReportBuilder {
                IncludeNames = f.chkIncludeNames.Checked,
                IncludeFlags = f.chkIncludeFlags.Checked,
                IncludeDetails = f.chkIncludeDetails.Checked
            };
            if (LicenseManager.HasSmzFeature)
            {
                AppState.Settings.Changes.IncludeSmz = f.chkIncludeSmz.Checked;
            }
        }
    }

    internal static void SetAllCheckBoxes(FrmConfInitial f, bool g)
    {
        // Only enabled member boxes change. The dependent check groups are then recomputed from
        // the new states.
        CollectEnabledCheckBoxes(f).ForEach(checkBox => checkBox.Checked = g);
        UpdateDependentCheckStates(f);
    }

    internal static List<CheckBox> CollectEnabledCheckBoxes(FrmConfInitial f)
    {
        List<CheckBox> cret = new ();
        void AddIfEnabled(CheckBox checkBox)
        {
            if (checkBox.Enabled)
            {
                cret.Add(checkBox);
            }
        }

        AddIfEnabled(f.chkColumn);
        AddIfEnabled(f.chkMidColumn);
        AddIfEnabled(f.chkFootingColumn);
        AddIfEnabled(f.chkGirder);
        AddIfEnabled(f.chkSmallBeam);
        AddIfEnabled(f.chkWall);
        AddIfEnabled(f.chkBrace);
        AddIfEnabled(f.chkSlab);
        AddIfEnabled(f.chkFootingBase);

        return cret;
    }

    internal static bool ValidateAndInitialize(FrmConfInitial f)
    {
        string text = f.txtJobFile.Text;
        // With no job file chosen yet, the file dialog opens in the data folder saved from the
        // last pick.
        if (text == "") {
            text = DalraVik.ClsMain.Conf.Current.SbDataFolder;
        }

        if (!CommonHelpers.ShowOpenFileDialog(f, ref text, StringTable.LookupText095(), StringTable.LookupText096(), StringTable.LookupText097(), false)) {
            return false;
        }

        bool flag = false;
        try {
            // The form is disabled while the job loads. The finally block turns it back on even if
            // loading throws, so the dialog can't stay locked.
            f.Enabled = false;
            f.txtJobFile.Text = text;
            // The order matters: the job file must load, FoundationBuilder.CheckJobNames must
            // return false, and only then are the levels compared with the model. The dialog is
            // filled only when all three pass.
            if (JobLoader.TryLoadJobFile(text) && !FoundationBuilder.CheckJobNames() && ValidateLevels(f)) {
                PopulateFromJob(f);
                flag = true;
            }
        } catch (Exception ex) {
            CommonHelpers.LogException(ex, "");
        } finally {
            f.Enabled = true;
        }

        SetLevelInputsEnabled(f, flag);
        // The job file's folder is saved as the next starting folder even when loading failed. Any
        // exception from building the path is swallowed, so a bad path never blocks the dialog.
        try {
            DalraVik.ClsMain.Conf.Current.SbDataFolder = Path.GetDirectoryName(text) + StringTable.FolderSuffix();
        } catch {
        }

        return flag;
    }

    internal static bool ValidateLevels(FrmConfInitial f)
    {
        if (AppState.CurrentTransType == EnumTransType.差分変換
            || AppState.CurrentTransType == EnumTransType.梓_差分更新)
        {
            double offsetX = f == null ? 0.0 : (double)f.numOffsetX.Value;
            double offsetY = f == null ? 0.0 : (double)f.numOffsetY.Value;
            FrameBuilder.BuildGrid(new XYZ(offsetX, offsetY, 0.0));

            List<Level> levels = RevitModelHelper.GetLevels();
            List<(string LevelName, double Height)> list = FrameBuilder.Grid.ZLevels.Select(x => x).ToList();
            List<(string Name, double Height)> list2 = (from level in levels
                select (level.Name, level.ProjectElevation.Tomm())).ToList();

            // A differing level count is rejected before any names are compared.
            if (list.Count != list2.Count) {
                MessageBox.Show(StringTable.LookupText092() + App.Project.ModelViewer.PlanLabel + StringTable.LookupText093(), ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            bool flag = true;
            // Names are compared by position, so both lists must be in the same order.
            // RunInitialSetup sorts the model levels by elevation before the dialog opens.
            for (int i = 0; i < list.Count; i++) {
                if (list[i].Item1 != list2[i].Name) {
                    flag = false;
                    break;
                }
            }

            if (!flag) {
                MessageBox.Show(StringTable.LookupText094(), ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        return true;
    }

    private static void PopulateFromJob(FrmConfInitial f)
    {
        f.Enabled = true;
        SetLevelInputsEnabled(f, true);

        var list = DiffCommon.EnumerableExt.Remove0(GarroLor.JobData.JikuName.Xname).Select((name, index) => $"{StringTable.XAxisPrefix()}{index + 1}{StringTable.AxisIndexSeparator()}{name}{StringTable.AxisLabelSuffix()}").ToList();
        var list2 = DiffCommon.EnumerableExt.Remove0(GarroLor.JobData.JikuName.Yname).Select((name, index) => $"{StringTable.YAxisPrefix()}{index + 1}{StringTable.AxisIndexSeparator()}{name}{StringTable.AxisLabelSuffix()}").ToList();
        // Levels are listed top level first. The start combo selects the last item, the lowest
        // level, and the end combo selects the first, so the default range covers every level.
        var list3 = DiffCommon.EnumerableExt.Remove0(GarroLor.JobData.JikuName.Zname).Select((name, index) => $"{StringTable.LevelPrefix()}{index + 1}{StringTable.AxisIndexSeparator()}{name}{StringTable.AxisLabelSuffix()}").Reverse().ToList();
        f.chkUseRange.Checked = true;
        f.grpJobSelect.Enabled = false;
        FillComboBox(f.cmbXStart, list.ToArray(), true);
        FillComboBox(f.cmbXEnd, list.ToArray(), false);
        FillComboBox(f.cmbYStart, list2.ToArray(), true);
        FillComboBox(f.cmbYEnd, list2.ToArray(), false);
        FillComboBox(f.cmbLevelStart, list3.ToArray(), false);
        FillComboBox(f.cmbLevelEnd, list3.ToArray(), true);

        // A member type is offered only when its job array holds at least two entries.
        // SyncCheckedToEnabled then checks exactly the offered types.
        f.chkColumn.Enabled = GarroLor.JobData.CCCSTA.Length >= 2;
        f.chkMidColumn.Enabled = GarroLor.JobData.PPPSTA.Length >= 2;
        f.chkFootingColumn.Enabled = GarroLor.JobData.FCCSTA.Length >= 2;
        // Girders and small beams each count as present if any of their four related arrays
        // qualifies.
        f.chkGirder.Enabled = ((GarroLor.JobData.GGGSTA.Length >= 2 || GarroLor.JobData.CGGSTA.Length >= 2 || GarroLor.JobData.FGGSTA.Length >= 2) || GarroLor.JobData.CFGSTA.Length >= 2);
        f.chkSmallBeam.Enabled = ((GarroLor.JobData.BBBSTA.Length >= 2 || GarroLor.JobData.CBBSTA.Length >= 2 || GarroLor.JobData.FBBSTA.Length >= 2) || GarroLor.JobData.CFBSTA.Length >= 2);
        f.chkWall.Enabled = (GarroLor.JobData.WWWSTA.Length >= 2 || GarroLor.JobData.OWWSTA.Length >= 2);
        f.chkBrace.Enabled = GarroLor.JobData.BRACSTA.Length >= 2;
        f.chkSlab.Enabled = GarroLor.JobData.SSSSTA.Length >= 2;
        f.chkFootingBase.Enabled = GarroLor.JobData.FFFSTA.Length >= 2;
        SyncCheckedToEnabled(f.chkColumn);
        SyncCheckedToEnabled(f.chkMidColumn);
        SyncCheckedToEnabled(f.chkFootingColumn);
        SyncCheckedToEnabled(f.chkGirder);
        SyncCheckedToEnabled(f.chkSmallBeam);
        SyncCheckedToEnabled(f.chkWall);
        SyncCheckedToEnabled(f.chkBrace);
        SyncCheckedToEnabled(f.chkSlab);
        SyncCheckedToEnabled(f.chkFootingBase);
        // In extended new-conversion mode the detail ranges default to the full axis and level
        // span. The detailed option ends up unchecked after this block, while the output option
        // stays checked.
        if (AppState.CurrentTransType == EnumTransType.初期変換
            && IsExtendedMode)
        {
            f.chkDetailed.Checked = true;
            f.chkOutput.Checked = true;
            FillComboBox(f.cmbDetailXStart, list.ToArray(), true);
            FillComboBox(f.cmbDetailXEnd, list.ToArray(), false);
            FillComboBox(f.cmbDetailYStart, list2.ToArray(), true);
            FillComboBox(f.cmbDetailYEnd, list2.ToArray(), false);
            FillComboBox(f.cmbDetailLevelStart, list3.ToArray(), false);
            FillComboBox(f.cmbDetailLevelEnd, list3.ToArray(), true);
            f.grpDetailRange.Enabled = true;
            SyncCheckedToEnabled(f.chkCheckWallSection);
            SyncCheckedToEnabled(f.chkCheckBeamSection);
            SyncCheckedToEnabled(f.chkCheckColumn);
            SyncCheckedToEnabled(f.chkCheckBrace);
            SyncCheckedToEnabled(f.chkCheckHeight);
            SyncCheckedToEnabled(f.chkCheckLength);
            // Foundation and slab checks always start unchecked, whatever their enabled state.
            f.chkCheckFoundation.Checked = false;
            f.chkCheckSlab.Checked = false;
            SyncCheckedToEnabled(f.chkCheckWidth);
            SyncCheckedToEnabled(f.chkCheckJoint);
            SyncCheckedToEnabled(f.chkCheckFixture);
            f.chkDetailed.Checked = false;
        }

        if (AppState.CurrentTransType == EnumTransType.差分変換)
        {
            f.chkIncludeFlags.Enabled = false;

            var isDiffBaseData = FrameBuilder.Grid.ZLevels.Select(x => x).ToList();
            List<(string Name, double Height)> list4 = RevitModelHelper.GetLevels().Select(level => (level.Name, level.ProjectElevation.Tomm())).ToList();

            // Heights are compared level by level at the same index. ValidateLevels has already
            // required equal level counts for this mode, so both lists have the same length. The
            // height flags option is offered only when at least one height differs.
            for (int i = 0; i < isDiffBaseData.Count; i++)
            {
                if (isDiffBaseData[i].Item2 != list4[i].Height)
                {
                    f.chkIncludeFlags.Enabled = true;
                    break;
                }
            }
            SyncCheckedToEnabled(f.chkIncludeFlags);

            f.chkIncludeNames.Enabled = false;
            RevitModelHelper.GetSortedGrids(out var list5, out var list6);
            bool flag = false;
            if (list5.Count == FrameBuilder.Grid.XAxes.Count)
            {
                bool flag2 = true;
                for (int i = 0; i < FrameBuilder.Grid.XAxes.Count; i++)
                {
                    var (Name, Height) = FrameBuilder.Grid.XAxes[i];

                    // Expected end points of an X grid line in millimetres: the axis position,
                    // from 2000 below the first Y axis to 2000 past the last one. For an X axis at
                    // 6000 with Y axes from 0 to 12000, the line must run from (6000, -2000) to
                    // (6000, 14000), each end within 1 mm.
                    XYZ ptIsBase1 = new XYZ(Height, FrameBuilder.Grid.YAxes[0].Item2 - 2000.0, 0.0);
                    XYZ ptIsBase2 = new XYZ(Height, FrameBuilder.Grid.YAxes.Last().Item2 + 2000.0, 0.0);

                    Grid grid = list5[i];
                    XYZ ptWrkSta1 = grid.Curve.GetEndPoint(0).ToXY().Tomm();
                    XYZ ptWrkSta2 = grid.Curve.GetEndPoint(1).ToXY().Tomm();

                    if (!GeometryFuncs.GeometryUtils.IsAlmostEqual(ptWrkSta1, ptIsBase1, 1.0) || !GeometryFuncs.GeometryUtils.IsAlmostEqual(ptWrkSta2, ptIsBase2, 1.0))
                    {
                        flag2 = false;
                        break;
                    }
                }

                if (flag2 && list6.Count == FrameBuilder.Grid.YAxes.Count)
                {
                    for (int i = 0; i < FrameBuilder.Grid.YAxes.Count; i++)
                    {
                        var (Name, Height) = FrameBuilder.Grid.YAxes[i];

                        // Y grid lines get the same rule with the roles swapped: they span from
                        // 2000 before the first X axis to 2000 past the last one, at the Y axis
                        // position.
                        XYZ ptIsBase1 = new XYZ(FrameBuilder.Grid.XAxes[0].Item2 - 2000.0, Height, 0.0);
                        XYZ ptIsBase2 = new XYZ(FrameBuilder.Grid.XAxes.Last().Item2 + 2000.0, Height, 0.0);

                        Grid grid2 = list6[i];
                        XYZ ptWrkSta3 = grid2.Curve.GetEndPoint(0).ToXY().Tomm();
                        XYZ ptWrkSta4 = grid2.Curve.GetEndPoint(1).ToXY().Tomm();

                        if (!GeometryFuncs.GeometryUtils.IsAlmostEqual(ptWrkSta3, ptIsBase1, 1.0) || !GeometryFuncs.GeometryUtils.IsAlmostEqual(ptWrkSta4, ptIsBase2, 1.0))
                        {
                            flag2 = false;
                            break;
                        }
                    }

                    flag = flag2;
                }
            }
            // The grid names option is offered only when the model's grids differ from the job's
            // in count or end points. When every grid matches, it stays disabled and unchecked.
            f.chkIncludeNames.Enabled = !flag;
            SyncCheckedToEnabled(f.chkIncludeNames);

            f.chkIncludeDetails.Checked = true;
        }
    }

    internal static void SetLevelInputsEnabled(FrmConfInitial f, bool g)
    {
        f.grpRange.Enabled = g;
        f.grpMembers.Enabled = g;
        f.grpCheckItems.Enabled = g;
        f.grpOffset.Enabled = g;
        f.btnOk.Enabled = g;

        // This runs after the group enabling above, so in difference conversion the offsets and
        // title stay locked even when the range groups are on.
        if (AppState.CurrentTransType == EnumTransType.差分変換)
        {
            f.numOffsetX.Enabled = false;
            f.numOffsetY.Enabled = false;
            f.grpTitle.Enabled = false;
        }
    }

    internal static void UpdateDependentCheckStates(FrmConfInitial f)
    {
        // In difference conversion the check group states are left as they are.
        if (AppState.CurrentTransType == EnumTransType.差分変換)
        {
            return;
        }

        f.grpCheckItems.Enabled = f.chkColumn.Checked || f.chkFootingColumn.Checked || f.chkGirder.Checked || f.chkSmallBeam.Checked || f.chkFootingBase.Checked;
        f.grpDetailRange.Enabled = f.chkDetailed.Checked;
        f.grpExtraOption.Enabled = f.chkExtraOption.Checked;

        f.grpColumnChecks.Enabled = f.chkColumn.Checked || f.chkFootingColumn.Checked;
        f.grpGirderChecks.Enabled = f.chkGirder.Checked;
        f.grpBeamChecks.Enabled = f.chkSmallBeam.Checked;
        f.grpFootingChecks.Enabled = f.chkFootingBase.Checked;

        // Width and joint checks depend on either the girder or the beam condition, and the
        // fixture check on the beam condition alone.
        var enable1 = f.grpGirderChecks.Enabled && (f.chkCheckColumn.Checked || f.chkCheckBrace.Checked);
        var enable2 = f.grpBeamChecks.Enabled && (f.chkCheckFoundation.Checked || f.chkCheckSlab.Checked);

        f.chkCheckWidth.Enabled = enable1 || enable2;
        f.chkCheckJoint.Enabled = enable1 || enable2;
        f.chkCheckFixture.Enabled = enable2;
    }

    internal static bool ValidateSelection(FrmConfInitial f)
    {
        List<string> list = new ();
        bool flag = (from x in CollectEnabledCheckBoxes(f)
                   where x.Checked
                   select x).Any();
        if (!flag) {
            list.Add(StringTable.LookupText090());
        }

        if (list.Any()) {
            MessageBox.Show(StringTable.LookupText091() + (from x in list
                select x).ConcatWith(StringTable.Fragment16Len4()), f.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
            return false;
        }

        return true;
    }

    internal static void ConfirmAndClose(FrmConfInitial f)
    {
        if (!ValidateSelection(f)) {
            return;
        }
        ReadFormSettings(f);
        if (!JobLoader.InitializeJob(f.txtJobFile.Text, true)) {
            return;
        }

        f.DialogResult = DialogResult.OK;
        f.Close();
    }

    internal static void ConfirmDifferenceAndClose(FrmConfInitial f)
    {
        if (!ValidateSelection(f)) {
            return;
        }
        // Settings are read before the job is initialised, and each later step runs only if the
        // previous one succeeded. A failure leaves the dialog open.
        ReadFormSettings(f);
        if (!JobLoader.InitializeJob(f.txtJobFile.Text, false)) {
            return;
        }
        if (!ValidateLevelData(f)) {
            return;
        }
        if (!MappingTable.BuildMappings(EnumTransType.差分変換)) {
            return;
        }
        if (!ModelSync.RunSyncTransaction()) {
            return;
        }
        // The main dialog is hidden while the confirmation dialog is open and shown again
        // afterwards. It closes only if the confirmation returned OK.
        using (FrmDiffConfirm frmDiffConfirm = new ()) {
            f.Visible = false;
            if (frmDiffConfirm.ShowDialog() == DialogResult.OK) {
                f.DialogResult = DialogResult.OK;
            }

            f.Visible = true;
        }
        if (f.DialogResult == DialogResult.OK) {
            f.Close();
        }
    }

    internal static void LoadOffsetFromSettings(FrmConfInitial f)
    {
        if (AppState.CurrentTransType == EnumTransType.差分変換) {
            // The stored value has the form "x,y". The offsets are applied only when both parts
            // parse as decimals; otherwise the form keeps its current values.
            string[] array = FoundationBuilder.GetParameterText(1).Split(',');
            if (array.Length == 2 && decimal.TryParse(array[0], out var result) && decimal.TryParse(array[1], out var result2)) {
                f.numOffsetX.Value = result;
                f.numOffsetY.Value = result2;
            }
        }
    }

    internal static void LoadDifferenceOptions(FrmConfInitial f)
    {
        if (AppState.CurrentTransType == EnumTransType.差分変換) {
            string[] array = FoundationBuilder.GetParameterText(2).Split(',');
            // The stored value has the form "flag,title". It is applied only when there are
            // exactly two parts.
            if (array.Length == 2) {
                f.chkShowTitle.Checked = array[0] == StringTable.TrueFlagText();
                f.txtTitle.Text = array[1].Trim();
            }

            f.grpTitle.Enabled = false;
        }
    }

    internal static void CheckLevelCount(FrmConfInitial f)
    {
        var flag = ((GarroLor.JobData.JikuName.Zname.Length - 1)!= RevitModelHelper.GetLevels().Count); //レべル数は軸名 - 1
    }

    internal static void ShowErrorMessage(string f, Exception g)
    {
        f = f + StringTable.Fragment16Len4() + g.Message;
        MessageBox.Show(f, ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
        CommonHelpers.LogException(g, "");
    }

    internal static bool ValidateLevelData(FrmConfInitial f)
    {
        bool flag = true;

        if (!AppState.IsAzs)
        {
            // A null form means zero offset.
            double offsetX = f == null ? 0.0 : (double)f.numOffsetX.Value;
            double offsetY = f == null ? 0.0 : (double)f.numOffsetY.Value;
            FrameBuilder.BuildGrid(new XYZ(offsetX, offsetY, 0.0));
        }
        else
        {
            FrameBuilder.Grid = new ();
        }

        var levels = RevitModelHelper.GetLevels();
        List<(string LevelName, double Height)> list = FrameBuilder.Grid.ZLevels.Select(x => x).ToList();
        List<(string Name, double Height)> listWrk = (from level in levels
            select (level.Name, level.ProjectElevation.Tomm())).ToList();
        // In this mode the model's own levels are used on both sides. This method always returns
        // true.
        if (AppState.IsAzs)
        {
            list = listWrk;
        }

        App.Project.LevelComparer.CompareLevels(list, listWrk);
        return flag;
    }

    private static void FillComboBox(ComboBox f, string[] g, bool h = true)
    {
        f.Items.Clear();
        f.Items.AddRange(g);
        // When h is true the first item is selected, otherwise the last one.
        f.SelectedIndex = h ? 0 : (g.Length - 1);
    }

    internal static void EnableEscapeToClose(Form f)
    {
        f.KeyDown += OnFormKeyDown;
        // KeyPreview lets the form see Escape before the focused control does.
        f.KeyPreview = true;
    }

    /// <summary>
    /// Escape disposes the form directly. Marking the key as handled stops it from reaching other
    /// handlers.
    /// </summary>
    private static void OnFormKeyDown(object f, KeyEventArgs g)
    {
        if (g.KeyCode == Keys.Escape) {
            g.Handled = true;
            ((Form)f).Dispose();
        }
    }

    internal static string BuildVersionText() => $"{StringTable.LookupText082()}{Assembly.GetExecutingAssembly().GetName().Version}{StringTable.LookupText083()}";

    internal static void DeleteDirectory(string f)
    {
        DirectoryInfo directoryInfo = new (f);
        ClearReadOnlyAttributes(directoryInfo);
        directoryInfo.Delete(recursive: true);
    }

    /// <summary>
    /// Read-only attributes are cleared on the directory, its files and every subdirectory first,
    /// because a recursive delete fails on read-only entries.
    /// </summary>
    internal static void ClearReadOnlyAttributes(DirectoryInfo f)
    {
        if (f.Attributes.HasFlag(FileAttributes.ReadOnly)) {
            f.Attributes = FileAttributes.Normal;
        }

        FileInfo[] files = f.GetFiles();
        foreach (FileInfo fileInfo in files) {
            if (fileInfo.Attributes.HasFlag(FileAttributes.ReadOnly)) {
                fileInfo.Attributes = FileAttributes.Normal;
            }
        }

        DirectoryInfo[] directories = f.GetDirectories();
        foreach (DirectoryInfo directoryInfo in directories) {
            ClearReadOnlyAttributes(directoryInfo);
        }
    }

    internal static int ParseComboIndex(string comboName)
    {
        // The first character is dropped and the digits up to the separator are parsed. Text that
        // doesn't parse gives 0.
        string text = comboName.Remove(0, 1);
        int num = text.IndexOf(StringTable.ReadTextAt592Length2());
        int.TryParse(text.Remove(num), out int result);
        return result;
    }

    internal static void SyncCheckedToEnabled(CheckBox checkBox)
    {
        // A box ends up checked exactly when it is enabled.
        checkBox.Checked = checkBox.Enabled;
    }
}
