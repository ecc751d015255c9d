using System;
using System.IO;
using App.Conversion;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using DalraVik;
using Xunit;

namespace App.Tests
{
    // The licence check as the add-in makes it: SJapp.exe beside the add-in, run with the
    // challenge. The licence stays in force: the client stand-in refuses and no dongle is present.
    public class LicenceTests : IDisposable
    {
        private readonly string registry;
        private readonly string oldDirectory = Environment.CurrentDirectory;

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

        [Fact]
        public void InitialConversionStopsAtTheRefusal()
        {
            var document = new Document(new Autodesk.Revit.ApplicationServices.Application());
            var commandData = new ExternalCommandData(new UIApplication(new UIDocument(document)));
            string message = "";
            Result result = Result.Failed;
            // A check that let the run on would open the import dialog: none may open.
            int dialogs = TestHost.CloseDialogsWhile(() => result = new InitialConversionCommand().Execute(commandData, ref message, new ElementSet()));
            Assert.Equal(Result.Succeeded, result);
            Assert.Equal(0, dialogs);
            Assert.Equal(EnumTransType.初期変換, AppState.CurrentTransType);
            Assert.Null(LicenseManager.LastCheckDate);
        }
    }
}
