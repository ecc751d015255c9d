/*
 * Checks the license for a calling process and answers only through the exit code. The first
 * argument is "code,version,instruction"; the version needs four numeric parts with a positive
 * first part, otherwise the program ends with exit code 0. For IN it checks the license and three
 * options and exits with the decrypted code in the upper 16 bits, option bits 2, 4 and 8, and bit
 * 0 set; any other instruction exits with 1 or 0 from ReadLicenseCode.
 */
using ApplicationLicensing;
using System;
using System.Windows.Forms;

namespace Launcher
{
    static class StartupRunner
    {
        /// <summary>
        /// HASPドングル検証プログラムのエントリーポイントです。
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            //プログラム用フォルダを取得
            string assemblyPath = System.Reflection.Assembly.GetExecutingAssembly().Location.ToString();
            // Keeps the trailing backslash, so a file name can be appended directly.
            string programFolder = assemblyPath.Substring(0, assemblyPath.LastIndexOf("\\") + 1);

            //引数（処理指示）が存在しない場合は終了
            string[] commandArgs = Environment.GetCommandLineArgs();
            if (commandArgs.Length == 1) return;

            //引数を「コード,バージョン,処理指示」に分解
            string[] argParts = commandArgs[1].Split(new char[] { ',' });
            string[] dwg = argParts[1].Trim().Split(new char[] { '.' });
            if (dwg.Length < 4) return;

            //バージョン番号を数値に変換
            int[] test = new int[4];
            if (!int.TryParse(dwg[0], out test[0])) return;
            if (!int.TryParse(dwg[1], out test[1])) return;
            if (!int.TryParse(dwg[2], out test[2])) return;
            if (!int.TryParse(dwg[3], out test[3])) return;

            //バージョンが不正な場合は終了
            if (test[0] <= 0) return;

            //処理指示を取得
            string pr = argParts[2];

            //アプリケーション情報を登録
            if (LicenseFacade.RegisterApplication(AppConfig.AppId, AppConfig.AppTitle, test[0], test[1], test[3], false, programFolder, "", "", true) != -1)
            {
                // Any result other than -1 ends the program here with exit code 0.
                return;
            }

            //オプションを登録
            LicenseFacade.AddOption((long)AppConfig.OptionItems[0].Item1, AppConfig.OptionItems[0].Item2, 0);
            LicenseFacade.AddOption((long)AppConfig.OptionItems[1].Item1, AppConfig.OptionItems[1].Item2, 0);
            LicenseFacade.AddOption((long)AppConfig.OptionItems[2].Item1, AppConfig.OptionItems[2].Item2, 0);

            //処理指示がINの場合はライセンスを確認してオプション情報を返す
            if (pr == "IN")
            {
                //HASPドングルを探す
                if (!LicenseFacade.CheckLicense(false))
                {
                    if (LicenseManager.GetLicenseRetCode == -52)
                        MessageBox.Show("ライブアップデート終了後、再度実行してください", AppConfig.AppTitle);
                    // Returning from Main gives exit code 0, whose bit 0 is clear, so the caller
                    // sees a failed check.
                    return;
                }

                //オプションが利用可能であるか確認
                int p0;
                // 1 means licensed and 2 not; only 1 sets a bit in DecryptToFlags.
                if (!LicenseFacade.CheckOption(AppConfig.OptionItems[0].Item1, false)) p0 = 2;
                else p0 = 1;

                int p1;
                if (!LicenseFacade.CheckOption(AppConfig.OptionItems[1].Item1, false)) p1 = 2;
                else p1 = 1;

                int p2;
                if (!LicenseFacade.CheckOption(AppConfig.OptionItems[2].Item1, false)) p2 = 2;
                else p2 = 1;

                // Example: a code decrypting to "1A2B" with the first and third options licensed
                // exits with 0x1A2B0000 | 2 | 8 | 1 = 0x1A2B000B.
                Environment.Exit(AppConfig.DecryptToFlags(argParts[0].ToString(), p0, p1, p2) | AppConfig.FlagBase);
            }
            else
            {
                // Exit code 1 only when ReadLicenseCode returns 1.
                Environment.Exit((LicenseFacade.ReadLicenseCode(true) == 1 ? AppConfig.FlagBase : 0));
            }

        }
    }
}
