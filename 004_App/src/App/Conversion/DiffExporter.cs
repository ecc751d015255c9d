using Autodesk.Revit.DB;
using App.Project;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DiffCommon;

namespace App.Conversion
{
    //■Revit_建物梓データ作成
    internal class DiffExporter
    {
        //梓変換exeパス
        internal static string SbExePath
        {
            // Built on the program files folder, so the install check and the launch
            // both depend on the converter being installed in its default location.
            get { return Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\\梓\\SBIM-変換\\SBIM-変換.exe"; }
        }

        //RevitSB変換処理
        internal static void ExecuteExport()
        {
            //ライセンスチェック
            if (!LicenseManager.CheckLicense())
                return;

            //梓のインストールチェック
            if (!IsConverterInstalled())
                return;

            //マッピングファイルの存在チェック
            if (!MappingTable.CheckSmzFileExists())
                return;

            //マッピングファイルの準備
            if (!MappingTable.PrepareMappingFiles())
                return;

            //RevitSB保存先のファイルパス
            string savePath;

            //保存先選択
            if (!SelectSavePath(out savePath))
                return;

            //初期化　グローバル設定有効化
            AppState.Settings = new AppState.MemberSettings();

            // Options must be set before the transaction group starts, because the export and the
            // later reopen both read FilePath from here.
            AppState.Options = new AppState.FileOptions
            {
                FilePath = savePath,
            };

            // Every transaction made during the export and the difference update is merged into
            // one group, so the whole run can be undone as a single step.
            using (var transactionGroup = new TransactionGroup(RevitModelHelper.Document, ModelViewer.ElevationLabel + "梓データ作成"))
            {
                transactionGroup.Start();
                RunDiffExport();
                // Assimilate runs even when RunDiffExport returns false, so any partial changes
                // made before a failed step still stay in the model.
                transactionGroup.Assimilate();
            }


        }

        //梓で読み込んでいるデータを変換プログラムで差分更新する
        internal static void SelectAndApplyUpdate()
        {
            //ライセンスチェック
            if (!LicenseManager.CheckLicense())
                return;

            //マッピングファイルの存在チェック
            if (!MappingTable.CheckSmzFileExists())
                return;

            //マッピングファイルの準備
            if (!MappingTable.PrepareMappingFiles())
                return;

            //読込ファイル選択
            string filePath = DalraVik.ClsMain.Conf.Current.SbDataFolder;
            if (!CommonHelpers.ShowOpenFileDialog(null, ref filePath, StringTable.LookupText095(), StringTable.LookupText096(), StringTable.LookupText097(), false))
                return;

            //フォルダを更新
            try
            {
                // Only the default folder for the next dialog is updated; a failure here is
                // ignored so that it cannot stop the update.
                DalraVik.ClsMain.Conf.Current.SbDataFolder = Path.GetDirectoryName(filePath) + "\\";
            }
            catch
            {

            }

            // Levels are sorted before the settings and job are loaded, because the level checks
            // below run against this order.
            RevitModelHelper.SortLevelsByElevation();
            ApplyContext(filePath);


            //オプションの設定を梓に反映
            if (!JobLoader.InitializeJob(filePath, false))
                return;

            // This check stops the run when it returns true, unlike the checks around it, which
            // stop on false.
            if (FoundationBuilder.CheckJobNames())
                return;

            if (!ConfigFormHandler.ValidateLevels(null))
                return;

            if (!ConfigFormHandler.ValidateLevelData(null))
                return;

            //解析モデル更新
            if (!MappingTable.BuildMappings(DalraVik.EnumTransType.梓_差分更新))
                return;

            //差分更新
            if (!ModelSync.RunSyncTransaction())
                return;
            // RunFullSync runs only after the sync transaction has succeeded.
            ModelSync.RunFullSync();
        }

        //梓のインストールチェック
        private static bool IsConverterInstalled()
        {
            // Only the file's existence is checked, not whether the program can run.
            if (!File.Exists(SbExePath))
            {
                MessageBox.Show("梓のインストールを確認できませんでした", ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);

                //処理終了
                return false;

            }

            return true;
        }

        //RevitSB保存先選択
        private static bool SelectSavePath(out string savePath)
        {
            //保存ファイル名の初期値
            savePath = Path.ChangeExtension(RevitModelHelper.Document.PathName, StringTable.LookupText095());


            // The default name is the model's path with a new extension, so a model that was never
            // saved has no useful default.
            return CommonHelpers.ShowSaveFileDialog(null, ref savePath, StringTable.LookupText095(), StringTable.ReadText11960Len46(), StringTable.ReadText990Len18());
        }

        //梓変換処理
        internal static bool RunDiffExport()
        {
            //戻り値
            bool result = true;

            // The log list is reset for each run, so warnings from an earlier export do not appear
            // in this run's log form.
            LogBuilder.entries = new List<LogBuilder.LogEntry>();

            //解析モデル更新
            if (!MappingTable.BuildMappings(DalraVik.EnumTransType.梓_２次部材検討))
                return false;


            //■Revitデータから各種データ作成
            if (!CollectRevitData())
                return false;

            // The intermediate file is written to the data folder, and RunConverter later writes
            // its output next to it before copying that output to the user's chosen path.
            string exportPath = DataFolderManager.DataFolderPath + Path.GetFileNameWithoutExtension(AppState.Options.FilePath) + StringTable.ReadText12326Len8();

            //梓ファイルを作成し、中身のデータを書く
            StbExporter exporter = new StbExporter();
            if (!exporter.ExportDifference(exportPath))
                return false;

            //◆引数ファイル作成-----------------
            //作成パス、生成した梓ファイルパス
            if (!RunConverter(exportPath, AppState.Options.FilePath))
                return false;

            // Sections whose origin axis differs from their own axis were regenerated onto another
            // grid line. The converter does not receive axis data, so the warning is built here.
            foreach (var section in StbExporter.AllSections.Where(f => f.Key.Fgo_Origin != f.Key.PrimaryKey))
            {
                // Only beams, braces and floors are reported; other member kinds are regenerated
                // without a warning.
                if (section.EnumBuzai.IsBeam() || section.EnumBuzai == DalraVik.EnumBuzai.ブレース || section.EnumBuzai == DalraVik.EnumBuzai.床)
                {
                    //※梓に芯の情報を渡していないので、こちらで作成
                    string message = section.Key.Fgo_Origin + "通りに" + "接線部材を生成しました_もとの芯は" + section.Key.PrimaryKey + "通りです";

                    LogBuilder.AddEntry(DalraVik.EnumLogType.警告, message, "", "");
                }
            }

            // HasMultiple marks floor groups whose spans were shifted; Dominant is the span
            // spacing in mm that is quoted in the message.
            foreach (var group in RebarCollector.FloorGroups.Where(f => f.HasMultiple == true))
            {
                //※梓に芯の情報を渡していないので、こちらで作成
                string message = group.Key.Name + "通りの" + group.Key.Buzai.ToText(false) + "を移動させました_スパンの間隔は" + group.Dominant + "(mm)です";

                LogBuilder.AddEntry(DalraVik.EnumLogType.警告, message, "", "");
            }

            // The log is shown modally before the converter opens, so the user reviews the
            // warnings first.
            using (FrmLog f = new FrmLog(DalraVik.EnumLog.差分エクスポート_梓, AppState.CurrentTransType))
            {
                f.ShowDialog();
            }

            //梓で読み込み
            if (OpenInConverter())
            {
                // The update is applied only when the converter exits with code 1; any other exit
                // code leaves the model unchanged.
                ApplyDifferenceUpdate();
            }

            // The result is always true at this point; it does not reflect the outcome of
            // OpenInConverter or ApplyDifferenceUpdate.
            return result;
        }

        //梓変換処理のため、Revitから各種データ作成
        private static bool CollectRevitData()
        {
            //戻り値
            bool result = true;

            try
            {
                //初期値
                RevitModelHelper.SortLevelsByElevation();

                // The return value is ignored here, unlike in SelectAndApplyUpdate, so a failed
                // level-data check does not stop the collection.
                ConfigFormHandler.ValidateLevelData(null);

                // These lists are replaced before the groups are loaded, so they start empty and
                // do not hold members from an earlier run.
                MemberRegistry.Changes = new List<MemberRegistry.MemberChange>();
                ModelViewer.DiffMembers = new List<ModelViewer.StructMember>();

                // The order matters: frame groups, then sections, then floor groups, then rebar.
                // The later steps read results built by the earlier ones.
                ModelSync.LoadFrameGroups(true);
                StbExporter.BuildGroups();
                RebarCollector.CollectFloorGroups();

                RebarCollector.CollectRebar();

            }
            catch(Exception ex)
            {
                result = false;
                // Any exception stops the export with a message box; no log entry is added.
                MessageBox.Show("審査データ生成で例外が発生しました" + ex.Message + "エラーのため、処理を中断しました", ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return result;
        }

        //梓変換プログラムで変換
        private static bool RunConverter(string exportPath, string filePath)
        {
            //戻り値
            bool result = true;

            try
            {
                string[] messages = new string[0];

                double[] values = new double[3];

                // The working folder must be set before Convert runs, because the output file is
                // expected in that folder.
                GarroLor.BasicTool.MyWork = DataFolderManager.DataFolderPath;

                //変換
                GarroLor.FromStBridgeAutoConvert.Convert(
                    0,
                    filePath,
                    exportPath,
                    ClsMain.SystemName,
                    ref messages,
                    0,
                    10d,
                    0,
                    10d,
                    0,
                    1,
                    0,
                    0,
                    0,
                    0,
                    "",
                    0,
                    values,
                    0,
                    2000,
                    0,
                    0,
                    StringTable.ReadText23156Len8(),
                    1,
                    0
                    , false,
                    0,
                    0,
                    0,
                    0);

                // The converter's output in the data folder overwrites the user-chosen file; if
                // the output is missing, the exception is caught below as a failure.
                File.Copy(DataFolderManager.DataFolderPath + Path.GetFileNameWithoutExtension(filePath) + StringTable.LookupText095(), filePath, true);
            }
            catch (Exception ex)
            {
                result = false;

                CommonHelpers.LogException(ex, "");

                LogBuilder.AddEntry(DalraVik.EnumLogType.エラー, "差分計算で例外が発生しました。" + ex.Message + "エラーのため、処理を中断しました", "", "");
                    
            }

            // On failure, the log is shown so the error entry added above is visible.
            if (!result)
            {
                //ログ画面を最小化して表示
                var logForm = new FrmLog(DalraVik.EnumLog.差分エクスポート_梓, AppState.CurrentTransType);
                logForm.WindowState = FormWindowState.Minimized;

                using (FrmLog f = logForm)
                {
                    f.ShowDialog();
                }
            }

            return result;
        }

        //梓読込
        private static bool OpenInConverter()
        {
            //梓の起動検知
            int processCount = Process.GetProcessesByName("SBIM-変換").Count();
            // A running converter instance blocks the launch, since it may already have the same
            // file open.
            if (processCount >= 1)
            {
                MessageBox.Show("梓で[" + AppState.Options.FilePath + "]の内容を確認できます。一度閉じてください。", ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            //梓起動して閉じるまで待つ
            bool accepted;
            try
            {
                //ファイルパス
                var exePath = SbExePath;

                // The file path is quoted so that paths with spaces reach the converter as a
                // single argument.
                using (var process = Process.Start(new ProcessStartInfo { FileName = exePath, Arguments = "\"" + AppState.Options.FilePath + "\"" + " " + "差分更新", UseShellExecute = true }))
                {
                    // This blocks the host until the user closes the converter.
                    process.WaitForExit();
                    // Exit code 1 means the user accepted the result; any other code is treated as
                    // declined.
                    accepted = process.ExitCode == 1;
                }
            }
            catch (Exception ex)
            {
                accepted = false;
                MessageBox.Show("梓に引数を渡す際に例外が発生しました" + ex.Message + "エラーのため、処理を中断しました", ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return accepted;
        }

        //梓差分更新
        private static bool ApplyDifferenceUpdate()
        {
            // The settings are rebuilt from the file path so that JobLoader receives it as the
            // settings name.
            ApplyContext(AppState.Options.FilePath);

            //オプションの設定を梓に反映
            if (!JobLoader.InitializeJob(AppState.Settings.Name, false))
                return false;

            //解析モデル更新
            if (!MappingTable.BuildMappings(DalraVik.EnumTransType.梓_差分更新))
                return false;

            //差分更新
            if (!ModelSync.RunSyncTransaction())
                return false;
            ModelSync.RunFullSync();

            return true;
        }

        //context設定
        private static void ApplyContext(string filePath)
        {
            //初期化　グローバル設定有効化
            AppState.MemberSettings settings = new AppState.MemberSettings();

            // Name holds the file path, which InitializeJob later reads as its job argument.
            settings.Name = filePath;
            settings.IncludeColumn = false;
            settings.IncludeMidColumn = false;
            settings.IncludeFootingColumn = false;
            settings.IncludeGirder = false;
            // Only small beams, braces and slabs are included in the difference update.
            settings.IncludeSmallBeam = true;
            settings.IncludeWall = false;
            settings.IncludeBrace = true;
            settings.IncludeSlab = true;
            settings.IncludeFootingBase = false;
            settings.ShowTitle = false;

            settings.Changes = new MemberRegistry.ReportBuilder
            {
                IncludeNames = false,
                IncludeDetails = true,
                IncludeFlags = false
            };
            // This replaces any existing settings, including the ones set in ExecuteExport.
            AppState.Settings = settings;
        }
    }
}
