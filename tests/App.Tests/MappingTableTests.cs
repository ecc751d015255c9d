using System.IO;
using App.Conversion;
using DalraVik;
using Xunit;

namespace App.Tests
{
    // MappingTable.BuildMappings reads the mapping table from the user's settings folder.
    public class MappingTableTests
    {
        private const string HiddenCodePage =
            "The mapping table's path (MappingTable.Folder_MappingTable, Fnam_MappingTable), code page name and row keys are hidden strings: "
            + "blank here, the path holds NUL characters and ReadCSV would stop at Encoding.GetEncoding(\"\").";

        private static void WriteTable(params string[] rows)
        {
            TestHost.UseFreshAppData();
            File.WriteAllLines(MappingTable.Fnam_MappingTable, rows);
        }

        [Fact]
        public void MissingTableIsReportedInTheLog()
        {
            TestHost.UseFreshAppData();
            LicenseManager.ResetFeatureFlags();
            AppState.Settings = new AppState.MemberSettings();
            bool built = true;
            int logs = TestHost.CloseDialogsWhile(() => built = MappingTable.BuildMappings(EnumTransType.初期変換));
            Assert.False(built);
            Assert.Equal(1, logs);
            Assert.Single(LogBuilder.entries);
        }

        // The table's keys are the code's own (hidden) texts: the rows are built from them.
        private static string Row(params string[] fields) => string.Join(",", fields);

        [Fact(Skip = HiddenCodePage)]
        public void PlainTableGivesTheFamilyMappings()
        {
            WriteTable(Row(StringTable.ReadTextAt6970Length10()),
                Row(StringTable.ReadTextAt5964Length20(), StringTable.ҝ()),
                Row(EnumFamily.RC角柱.ToText(), "Column-A"));
            LicenseManager.ResetFeatureFlags();
            AppState.Settings = new AppState.MemberSettings();
            Assert.True(MappingTable.BuildMappings(EnumTransType.初期変換));
            Assert.Equal("Column-A", MappingTable.MappingsByFamily[(EnumFamily.RC角柱, EnumMappingBuzai.RC柱)].FamilyName);
        }

        [Fact(Skip = HiddenCodePage)]
        public void MalformedRowStopsTheRunWithALogEntry()
        {
            // The mode row without its value.
            WriteTable(Row(StringTable.ReadTextAt6970Length10()), Row(StringTable.ReadTextAt5964Length20()));
            LicenseManager.ResetFeatureFlags();
            AppState.Settings = new AppState.MemberSettings();
            bool built = true;
            Assert.Equal(1, TestHost.CloseDialogsWhile(() => built = MappingTable.BuildMappings(EnumTransType.初期変換)));
            Assert.False(built);
            Assert.Single(LogBuilder.entries);
        }
    }
}
