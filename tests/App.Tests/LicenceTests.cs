using System;
using System.IO;
using App.Conversion;
using DalraVik;
using Xunit;

namespace App.Tests
{
    // The licence check as the add-in makes it: SJapp.exe beside the add-in, run with the
    // challenge. The licence stays in force: the client stand-in refuses and no dongle is present.
    // (JobStartTests runs the licensed commands to their refusal.)
    public class LicenceTests : IDisposable
    {
        private readonly string registry;
        private readonly string oldDirectory = Environment.CurrentDirectory;
        private readonly string oldRegistry = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH");

        public LicenceTests()
        {
            // Mono's registry laid out as Windows has it, with the licence client installed.
            registry = Path.Combine(Path.GetTempPath(), "app-reg-" + Guid.NewGuid().ToString("N"));
            string client = Path.Combine(registry, "LocalMachine", "software", "microsoft", "windows", "currentversion", "uninstall", "scnpclient");
            Directory.CreateDirectory(client);
            File.WriteAllText(Path.Combine(client, "values.xml"),
                "<values><value name=\"DisplayName\" type=\"string\">SCNPCLIENT</value></values>");
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registry);
            // The add-in names SJapp.exe by its folder cut at the last '\': here that is the
            // working folder, so the tests run in the add-in's folder.
            Environment.CurrentDirectory = Path.GetDirectoryName(typeof(LicenseManager).Assembly.Location);
            Assert.True(File.Exists("SJapp.exe"));
            LicenseManager.LastCheckDate = null;
            LicenseManager.ResetFeatureFlags();
        }

        public void Dispose()
        {
            Environment.CurrentDirectory = oldDirectory;
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", oldRegistry);
            Directory.Delete(registry, true);
        }

        [Fact]
        public void CheckIsRefusedAndNothingIsCached()
        {
            AppState.CurrentTransType = EnumTransType.初期変換;
            Assert.False(LicenseManager.CheckLicense());
            Assert.Null(LicenseManager.LastCheckDate);
            Assert.False(LicenseManager.HasSmzFeature);
        }
    }
}
