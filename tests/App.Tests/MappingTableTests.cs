/*
 * Runs the mapping build with no table present, and checks that it returns false, opens exactly
 * one window and adds one log entry.
 */
using System.IO;
using App.Conversion;
using DalraVik;
using Xunit;

namespace App.Tests
{
    // MappingTable.BuildMappings reads the mapping table from the user's settings folder.
    public class MappingTableTests
    {
        [Fact]
        public void MissingTableIsReportedInTheLog()
        {
            TestHost.UseFreshAppData();
            LicenseManager.ResetFeatureFlags();
            AppState.Settings = new AppState.MemberSettings();
            // Since built starts true, it can only end false if BuildMappings ran and returned
            // false.
            bool built = true;
            Assert.Single(TestHost.CloseDialogsWhile(() => built = MappingTable.BuildMappings(EnumTransType.初期変換)));
            Assert.False(built);
            Assert.Single(LogBuilder.entries);
        }
    }
}
