/*
 * Gates conversion modes behind a license check that runs a helper executable stored beside this
 * assembly, and caches the result for the rest of the calendar day. CheckLicense either answers
 * from the cache (LastCheckDate and FeatureFlags) or starts the helper with an encrypted random
 * number and decodes its exit code into a pass bit and per-option flags. ReleaseLicense asks the
 * same helper to release, and clears the cache only when the helper reports success.
 * BuildProcessArguments supplies the random number that the exit code must echo back.
 */
using System.Diagnostics;
using System.Linq;
using Autodesk.Revit.DB;

namespace App.Conversion
{
    internal class LicenseManager
    {
        /// <summary>
        /// Date of the last successful helper check. Null means nothing is cached, so CheckLicense
        /// goes to the helper and ReleaseLicense does nothing.
        /// </summary>
        internal static System.DateTime? LastCheckDate = null;
        /// <summary>
        /// Option flags decoded from exit code bits 1, 2 and 3 in that order: index 0 gates 差分変換
        /// and index 1 gates 差分エクスポート. Null until CheckLicense succeeds or ResetFeatureFlags runs.
        /// </summary>
        internal static bool[] FeatureFlags;

        // 差分要素除外便利ツール
        internal static bool HasSmzFeature => FeatureFlags[2];

        internal static bool CheckLicense()
        {
            System.Diagnostics.FileVersionInfo info = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location);
            string modulePath = System.Reflection.Assembly.GetExecutingAssembly().Location.ToString();
            // Directory of the assembly including its trailing backslash, so the helper file name
            // can be appended directly.
            string sirbimappPath = modulePath[..(modulePath.LastIndexOf(@"\") + 1)];
            // A null LastCheckDate makes this comparison false, so only a success recorded today
            // or later skips the helper.
            if (LastCheckDate?.Date >= System.DateTime.Now.Date)
            {
                // チェック済みの場合
                if (AppState.CurrentTransType == DalraVik.EnumTransType.IFC変換) return true;
                else
                {

                    bool KeepOption;
                    // On the cached path each diff mode reads its own flag, and any other mode
                    // except IFC変換 counts as unlicensed.
                    if (AppState.CurrentTransType == DalraVik.EnumTransType.差分変換)
                        KeepOption = FeatureFlags[0];
                    else if (AppState.CurrentTransType == DalraVik.EnumTransType.差分エクスポート)
                        KeepOption = FeatureFlags[1];
                    else KeepOption = false;

                    if (!KeepOption)
                    {
                        // Maps the mode to a 1-based option number; subtracting one then indexes
                        // OptionItems for the name shown in the warning.
                        int option = AppState.CurrentTransType == DalraVik.EnumTransType.差分変換 ? 1 : 2;
                        System.Windows.Forms.MessageBox.Show(
                            "このモデルは「"
                            + ApplicationLicensing.AppConfig.OptionItems[option - 1].Item2
                            + "」ユーザー用のライセンスがありません。" + System.Environment.NewLine
                            + "対象外の処理を行う場合は、購入手続きを願います。",
                            DalraVik.ClsMain.SystemName,
                            System.Windows.Forms.MessageBoxButtons.OK,
                            System.Windows.Forms.MessageBoxIcon.Warning);
                    }
                    return KeepOption;
                }
            }

            // 外部プログラムで認証を行う
            int retry = -1;
            ProcessStartInfo info1 = new();
            info1.FileName = sirbimappPath + @"SJapp.exe";
            // r receives the random number embedded in the arguments, and the helper must return
            // it in the upper 16 bits of its exit code.
            info1.Arguments = BuildProcessArguments(out int r, @"IN");
            info1.UseShellExecute = true;
            using (var process1 = System.Diagnostics.Process.Start(info1))
            {
                // Blocks until the helper exits, because the whole decision depends on its exit
                // code.
                process1.WaitForExit();
                retry = process1.ExitCode;
                process1.Close();
                process1.Dispose();
            }
            // Rejects an exit code that does not echo r; for example, r = 5 requires retry >> 16
            // == 5.
            if ((retry >> 16) != r)
            {
                return false;
            }
            // Bit 0 is the base license, and without it every mode fails.
            if ((retry & 1) != 1)
            {
                return false;
            }
            // Diff modes also need bit 1 (差分変換) or bit 2 (差分エクスポート), while other modes pass on bit
            // 0 alone.
            if (AppState.CurrentTransType == DalraVik.EnumTransType.差分変換 || AppState.CurrentTransType == DalraVik.EnumTransType.差分エクスポート)
            {
                bool ktsub_convert = (retry & 0x02) > 0;
                bool ktsub_export = (retry & 0x04) > 0;
                bool KeepOption = AppState.CurrentTransType == DalraVik.EnumTransType.差分変換 ? ktsub_convert : ktsub_export;
                if (!KeepOption)
                {
                    // Optionなし
                    int option = AppState.CurrentTransType == DalraVik.EnumTransType.差分変換 ? 1 : 2;
                    System.Windows.Forms.MessageBox.Show(
                        "このモデルは「"
                        + ApplicationLicensing.AppConfig.OptionItems[option - 1].Item2
                        + "」ユーザー用のライセンスがありません。" + System.Environment.NewLine
                        + "対象外の処理を行う場合は、購入手続きを願います。",
                        DalraVik.ClsMain.SystemName,
                        System.Windows.Forms.MessageBoxButtons.OK,
                        System.Windows.Forms.MessageBoxIcon.Warning);
                    return false;
                }
            }

            // The cache is written only on success. Example: r = 5 with exit code 327687 (5 << 16
            // | 7) gives flags {true, true, false}.
            LastCheckDate = System.DateTime.Now;
            FeatureFlags = new bool[3] { (retry & 0x02) > 0, (retry & 0x04) > 0, (retry & 0x08) > 0, };
            return true;
        }

        internal static bool IsRefreshEnabled = true;
        internal static void ReleaseLicense(bool closeF = false)
        {
            // Nothing is released when refresh is disabled or no check is cached.
            if (!IsRefreshEnabled) return;
            if (!LastCheckDate.HasValue)
                return;
            string modulePath = System.Reflection.Assembly.GetExecutingAssembly().Location.ToString();
            string sirbimappPath = modulePath[..(modulePath.LastIndexOf(@"\") + 1)];
            int retry = -1;
            ProcessStartInfo info1 = new();
            info1.FileName = sirbimappPath + @"SJapp.exe";
            // Uses the same argument format as CheckLicense but with mode /C; the returned r is
            // not compared here.
            info1.Arguments = BuildProcessArguments(out int r, @"/C");
            info1.UseShellExecute = true;
            using (var process1 = System.Diagnostics.Process.Start(info1))
            {
                process1.WaitForExit();
                retry = process1.ExitCode;
                process1.Close();
                process1.Dispose();
            }
            // Only an exit code of exactly 1 clears the cache. Any other code leaves today's
            // result in place, so CheckLicense keeps answering from it.
            if (1 == retry)
            {
                LastCheckDate = null;
                ResetFeatureFlags();
            }
        }

        internal static void ResetFeatureFlags()
        {
            // Holds one false per EnumOption value, so the array length follows the count of that
            // enum.
            FeatureFlags = System.Linq.Enumerable.Repeat(false, System.Enum.GetValues(typeof(ApplicationLicensing.AppConfig.EnumOption)).Length).ToArray();
        }

        internal static string BuildProcessArguments(out int input, string str1)
        {
            // The upper bound is exclusive, so input ranges from 1 to 32766 and fits within the 16
            // bits the exit code echoes it in.
            input = System.Security.Cryptography.RandomNumberGenerator.GetInt32(1, 32767);
            string data = ApplicationLicensing.AppConfig.EncryptHexCode(input);
            // Produces "encrypted,version,mode", taking the version from the assembly metadata.
            return $"{data},{System.Reflection.Assembly.GetExecutingAssembly().GetName().Version},{str1}";
        }
    }
}
