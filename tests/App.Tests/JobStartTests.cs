using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using App.Conversion;
using App.Project;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using DalraVik;
using Xunit;

namespace App.Tests
{
    // The add-in's jobs from their start, as stubs/RevitHost joins them: RevitLNK's start builds the
    // ribbon, and each command runs from its Execute on one stand-in document.
    public class JobStartTests : IDisposable
    {
        private readonly string oldDirectory = Environment.CurrentDirectory;

        public JobStartTests()
        {
            TestHost.UseFreshAppData();
            // LicenseManager names SJapp.exe by the add-in's folder cut at the last '\': on Linux
            // that is the working folder.
            Environment.CurrentDirectory = Path.GetDirectoryName(typeof(RevitLNK).Assembly.Location);
            LicenseManager.LastCheckDate = null;
            LicenseManager.ResetFeatureFlags();
        }

        public void Dispose() => Environment.CurrentDirectory = oldDirectory;

        private static (Document, ExternalCommandData) NewDocument()
        {
            var document = new Document(new Autodesk.Revit.ApplicationServices.Application());
            return (document, new ExternalCommandData(new UIApplication(new UIDocument(document))));
        }

        [Fact]
        public void StartupBuildsThePulldownWithTheSixCommands()
        {
            var controlled = new UIControlledApplication();
            // The start goes on to the data folder, whose name is hidden (blank here): it may stop
            // there, after the ribbon is built.
            Record.Exception(() => new RevitLNK().OnStartup(controlled));

            RibbonPanel panel = Assert.Single(controlled.GetRibbonPanels());
            Assert.Equal(ModelViewer.ElevationLabel, panel.Name);
            var pulldown = Assert.IsType<PulldownButton>(Assert.Single(panel.GetItems()));
            List<PushButton> buttons = pulldown.GetItems().OfType<PushButton>().ToList();
            // Each names its command class behind a hidden namespace prefix (blank here).
            Assert.Collection(buttons,
                new[] { "InitialConversionCommand", "DiffConversionCommand", "ShowMessageCommand", "OpenManualCommand", "AboutCommand", "ToggleLogCommand" }
                    .Select(name => (Action<PushButton>)(b => Assert.EndsWith(name, b.ClassName))).ToArray());
            Assert.All(buttons, b => Assert.Equal(typeof(RevitLNK).Assembly.Location, b.AssemblyName));
            // A separator follows each button but the fourth and the sixth.
            Assert.Equal(4, pulldown.GetItems().Count(i => i == null));
        }

        [Theory]
        [InlineData(typeof(InitialConversionCommand))]
        [InlineData(typeof(DiffConversionCommand))]
        [InlineData(typeof(SecondaryCheckCommand))]
        public void LicensedCommandIsRefusedAndLeavesTheDocumentUnchanged(Type command)
        {
            var (document, commandData) = NewDocument();
            int before = new FilteredElementCollector(document).Count();
            string message = "";
            Result? result = null;
            List<string> windows = TestHost.CloseDialogsWhile(() => result = ((IExternalCommand)Activator.CreateInstance(command)).Execute(commandData, ref message, new ElementSet()));

            Assert.Equal(Result.Succeeded, result);
            // Refused silently: no import dialog, no export save dialog, no message.
            Assert.Empty(windows);
            Assert.Null(LicenseManager.LastCheckDate);
            Assert.Equal(before, new FilteredElementCollector(document).Count());
        }

        [Fact]
        public void MissingManualShowsThePathItLookedFor()
        {
            var (_, commandData) = NewDocument();
            string message = "";
            List<string> windows = TestHost.CloseDialogsWhile(() => new OpenManualCommand().Execute(commandData, ref message, new ElementSet()));

            string addinFolder = Path.GetDirectoryName(typeof(RevitLNK).Assembly.Location);
            Assert.Contains(Directory.GetParent(addinFolder) + "\\Man\\" + ModelViewer.ResetLabel, Assert.Single(windows));
        }
    }
}
