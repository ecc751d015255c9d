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
            // Labels as ConfigFormHandler.PopulateFromJob writes them.
            object[] Labels(string prefix) => Enumerable.Range(1, 4).Select(n => (object)$"{prefix}{n}{StringTable.AxisIndexSeparator()}A{n}{StringTable.AxisLabelSuffix()}").ToArray();
            foreach (var (combo, prefix) in new[] { (f.cmbXStart, StringTable.XAxisPrefix()), (f.cmbXEnd, StringTable.XAxisPrefix()), (f.cmbYStart, StringTable.YAxisPrefix()), (f.cmbYEnd, StringTable.YAxisPrefix()), (f.cmbLevelStart, StringTable.LevelPrefix()), (f.cmbLevelEnd, StringTable.LevelPrefix()) })
            {
                combo.Items.AddRange(Labels(prefix));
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
                f.chkColumn.Checked = true;
                f.chkBrace.Checked = true;
                f.chkFootingBase.Checked = true;
                f.numOffsetX.Value = 1500;
                f.numOffsetY.Value = -300;

                ConfigFormHandler.ReadFormSettings(f);
            }

            var s = AppState.Settings;
            Assert.Equal("/jobs/a.job", s.Name);
            Assert.Equal((1, 3), s.HeightRange);
            Assert.Equal((2, 4), s.SpanRange);
            Assert.Equal((1500.0, -300.0, 0.0), (s.Offset.X, s.Offset.Y, s.Offset.Z));
            Assert.Equal((true, false, false, false, false, false, true, false, true),
                (s.IncludeColumn, s.IncludeMidColumn, s.IncludeFootingColumn, s.IncludeGirder, s.IncludeSmallBeam, s.IncludeWall, s.IncludeBrace, s.IncludeSlab, s.IncludeFootingBase));
            // The conversion's placement test reads the same ranges (the level numbers are
            // read back from the labels through a hidden separator, so the level range is taken as read).
            Assert.True(FoundationBuilder.IsCellTupleAllowed((3, 4, s.DepthRange.Item1)));
            Assert.False(FoundationBuilder.IsCellTupleAllowed((4, 4, s.DepthRange.Item1)));
            Assert.False(FoundationBuilder.IsCellTupleAllowed((3, 1, s.DepthRange.Item1)));

            // With the range box off every member passes.
            s.IsEnabled = false;
            Assert.True(FoundationBuilder.IsCellTupleAllowed((4, 1, s.DepthRange.Item1)));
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
    }
}
