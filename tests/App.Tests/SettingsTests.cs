using System.Windows.Forms;
using DalraVik;
using Xunit;

namespace App.Tests
{
    public class SettingsTests
    {
        // OnShutdown saves ClsMain.Conf and OnStartup loads it back.
        [Fact(Skip = "The settings file's path is made of hidden strings (MappingTable.Folder_MappingTable's separators and label, StringTable.ConfFileNameText): "
            + "blank here, the separators are NUL characters and Save fails on the invalid path.")]
        public void SettingsSurviveSaveAndLoad()
        {
            TestHost.UseFreshAppData();
            Assert.True(ClsMain.Conf.Load());
            ClsMain.Conf.Current.SbDataFolder = "/jobs/last/";
            var style = new ClsMain.ClsDataConf.ClsFormStyle { Name = "FrmDiffConfirm", State = FormWindowState.Maximized, Left = 10, Top = 20, Width = 800, Height = 600 };
            style.SetFormParamList("SplitPosition", "1,2,3,4");
            ClsMain.Conf.Current.SetFormStyle(style);
            Assert.True(ClsMain.Conf.Save());

            ClsMain.Conf.Current = null;
            Assert.True(ClsMain.Conf.Load());
            Assert.Equal("/jobs/last/", ClsMain.Conf.Current.SbDataFolder);
            var loaded = Assert.Single(ClsMain.Conf.Current.FormStyles);
            Assert.Equal(("FrmDiffConfirm", FormWindowState.Maximized, 10, 20, 800, 600), (loaded.Name, loaded.State, loaded.Left, loaded.Top, loaded.Width, loaded.Height));
            Assert.Equal("1,2,3,4", Assert.Single(loaded.FormParamList).Value);
        }
    }
}
