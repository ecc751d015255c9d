using System.Linq;
using App.Conversion;
using DalraVik;
using Xunit;

namespace App.Tests
{
    // The import dialog's OK reads its controls through ConfigFormHandler.ReadFormSettings into
    // AppState.Settings, where the conversion reads them.
    public class ConfigDialogTests
    {
        private static FrmConfInitial DialogWithRanges()
        {
            var f = new FrmConfInitial();
            // Each label is read back as ParseComboIndex reads it: a one-character prefix, the
            // number, then its separator. (PopulateFromJob joins its labels with other readers, all
            // hidden: blank here, such a label has no separator and the parse throws.)
            object[] labels = Enumerable.Range(1, 4).Select(n => (object)$"L{n}{StringTable.ReadTextAt592Length2()}A{n}").ToArray();
            foreach (var combo in new[] { f.cmbXStart, f.cmbXEnd, f.cmbYStart, f.cmbYEnd, f.cmbLevelStart, f.cmbLevelEnd })
            {
                combo.Items.AddRange(labels);
                combo.SelectedIndex = 0;
            }
            return f;
        }

        [Fact]
        public void InitialConversionReadsWhatTheDialogHolds()
        {
            AppState.CurrentTransType = EnumTransType.初期変換;
            ConfigFormHandler.IsExtendedMode = false;
            using (var f = DialogWithRanges())
            {
                f.txtJobFile.Text = "/jobs/a.job";
                f.chkUseRange.Checked = true;
                // Ranges are kept low to high whichever end was picked first.
                f.cmbXStart.SelectedIndex = 2;
                f.cmbXEnd.SelectedIndex = 0;
                f.cmbYStart.SelectedIndex = 1;
                f.cmbYEnd.SelectedIndex = 3;
                f.cmbLevelStart.SelectedIndex = 2;
                f.cmbLevelEnd.SelectedIndex = 1;
                f.chkColumn.Checked = true;
                f.chkBrace.Checked = true;
                f.chkFootingBase.Checked = true;
                f.numOffsetX.Value = 1500;
                f.numOffsetY.Value = -300;

                ConfigFormHandler.ReadFormSettings(f);
            }

            var s = AppState.Settings;
            Assert.Equal("/jobs/a.job", s.Name);
            Assert.Equal((1, 3), s.XAxisRange);
            Assert.Equal((2, 4), s.YAxisRange);
            Assert.Equal((1500.0, -300.0, 0.0), (s.Offset.X, s.Offset.Y, s.Offset.Z));
            Assert.Equal((true, false, false, false, false, false, true, false, true),
                (s.IncludeColumn, s.IncludeMidColumn, s.IncludeFootingColumn, s.IncludeGirder, s.IncludeSmallBeam, s.IncludeWall, s.IncludeBrace, s.IncludeSlab, s.IncludeFootingBase));
            Assert.Equal((2, 3), s.LevelRange);
            // The conversion's placement test reads the same ranges.
            Assert.True(FoundationBuilder.IsCellTupleAllowed((3, 4, 2)));
            Assert.False(FoundationBuilder.IsCellTupleAllowed((4, 4, 2)));
            Assert.False(FoundationBuilder.IsCellTupleAllowed((3, 1, 2)));
            Assert.False(FoundationBuilder.IsCellTupleAllowed((3, 4, 4)));

            // With the range box off every member passes.
            s.IsEnabled = false;
            Assert.True(FoundationBuilder.IsCellTupleAllowed((4, 1, 4)));
        }

        [Fact]
        public void DifferenceConversionReadsTheReportOptions()
        {
            AppState.CurrentTransType = EnumTransType.差分変換;
            LicenseManager.ResetFeatureFlags();
            using (var f = DialogWithRanges())
            {
                f.chkGirder.Checked = true;
                f.numTolerance.Value = 5;
                f.chkIncludeNames.Checked = true;
                f.chkIncludeFlags.Checked = false;
                f.chkIncludeDetails.Checked = true;
                // Without the licensed option the exclusion tool's box is not read.
                f.chkIncludeSmz.Checked = true;

                ConfigFormHandler.ReadFormSettings(f);
            }

            var s = AppState.Settings;
            Assert.Equal(5.0, s.Tolerance);
            Assert.True(s.IsCompareTarget(EnumBuzai.片持大梁));
            Assert.False(s.IsCompareTarget(EnumBuzai.柱));
            Assert.Equal((true, false, true, false), (s.Changes.IncludeNames, s.Changes.IncludeFlags, s.Changes.IncludeDetails, s.Changes.IncludeSmz));
        }

        [Fact]
        public void SelectAllTouchesOnlyTheOfferedMembersAndOkWantsOne()
        {
            AppState.CurrentTransType = EnumTransType.初期変換;
            AppState.Settings = new AppState.MemberSettings { Name = "before" };
            using (var f = DialogWithRanges())
            {
                // The job offers columns and girders only.
                foreach (var box in new[] { f.chkMidColumn, f.chkFootingColumn, f.chkSmallBeam, f.chkWall, f.chkBrace, f.chkSlab, f.chkFootingBase })
                {
                    box.Enabled = false;
                }
                ConfigFormHandler.SetAllCheckBoxes(f, true);
                Assert.True(f.chkColumn.Checked && f.chkGirder.Checked);
                Assert.False(f.chkWall.Checked);
                Assert.True(f.grpGirderChecks.Enabled);
                Assert.False(f.grpBeamChecks.Enabled);

                // OK with nothing chosen: a message, and the dialog stays open unread.
                ConfigFormHandler.SetAllCheckBoxes(f, false);
                Assert.Single(TestHost.CloseDialogsWhile(() => ConfigFormHandler.ConfirmAndClose(f)));
                Assert.NotEqual(System.Windows.Forms.DialogResult.OK, f.DialogResult);
                Assert.Equal("before", AppState.Settings.Name);
            }
        }
    }
}
