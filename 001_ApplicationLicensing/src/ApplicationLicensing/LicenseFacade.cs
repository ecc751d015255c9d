/*
 * Routes each licensing call of the application to one of two back ends, chosen once by
 * RegisterApplication: LicenseManager when no "<ProductID>.code*" entry exists in the option path,
 * HaspLicense when one does. RegisterApplication stores that choice in secureKeyFlg and sets
 * setAppOpLast. The query methods check setAppOpLast first, so calls made before registration
 * return fixed defaults instead of reaching a back end. Before choosing LicenseManager, it looks
 * for an uninstall registry entry whose DisplayName is SCNPCLIENT, first under the native key and
 * then under Wow6432Node. When neither has one, it returns NoInstall and initializes nothing.
 */
using System;
using System.IO;
using Microsoft.Win32;


namespace ApplicationLicensing
{
    class LicenseFacade
    {
        /// <summary>
        /// True when no code file was found at registration; the dispatching methods then call
        /// LicenseManager, otherwise HaspLicense. It is false until RegisterApplication runs.
        /// </summary>
        private static bool secureKeyFlg;
        /// <summary>
        /// Set by RegisterApplication after a back end was initialized, whether that succeeded or
        /// not; the NoInstall path returns before setting it.
        /// </summary>
        private static bool setAppOpLast;

        /// <summary>
        /// Values travel as short; ReadLicenseCode also returns NoInstall (2) as an int for the
        /// unregistered and HaspLicense paths.
        /// </summary>
        internal enum EVVAVOInfo : short
        {
            NoLicence = 0,
            Licenced = -1,
            NoInstall = 2
        }

        //アンインストール情報を検索するレジストリキー(x86-64でレジストリ取得を行うにはこのキーから取得しなければならない)
        private static string UninstallKey1 = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall";
        //アンインストール情報を検索するレジストリキー(x86でレジストリ取得を行うにはこのキーから取得しなければならない)
        private static string UninstallKey2 = @"SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall";
        //アンインストール情報のサブキーに存在するキー(値が標準表示名であるため、これで判別する)
        private static string UninstallKey4 = @"DisplayName";
        //標準表示名の値(SCNPクライアントのアインインストール情報を表します)
        private static string UninstallKey5 = @"SCNPCLIENT";

        /// <summary>
        /// 製品ID、名称指定にて、コードファイルの存在判定、及び、
        /// インストール有無を判定し、ライセンス管理を初期化します。
        /// </summary>
        /// <param name="ProductID">製品ID</param>
        /// <param name="ProductName">製品名</param>
        /// <param name="VersionPart">バージョンのメジャー部</param>
        /// <param name="MinorVersion">バージョンの中間部</param>
        /// <param name="Revision">バージョンのリビジョン部</param>
        /// <param name="OptionExist">ライセンスオプション使用フラグ</param>
        /// <param name="OptionFilePath">ライセンスオプション使用パス</param>
        /// <param name="strProductName">製品情報</param>
        /// <param name="strOriFileName">オリジナルファイル名</param>
        /// <param name="StartFlg">自動起動オプション</param>
        /// <returns>-1:処理正常終了、0:初期化失敗、2:ライセンスマネージャ未インストール</returns>
        internal static short RegisterApplication(long ProductID, string ProductName, int VersionPart, int MinorVersion, int Revision, bool OptionExist, string OptionFilePath, string strProductName = "", string strOriFileName = "", bool StartFlg = false)
        {
            // IsCodeFileMissing throws if the option path does not exist, and then nothing below
            // runs or changes.
            secureKeyFlg = IsCodeFileMissing(ProductID, OptionFilePath);
            bool retValue;
            if (secureKeyFlg)
            {
                // Only the LicenseManager path needs the installed client; returning here leaves
                // setAppOpLast as it was.
                if (!IsInstalled())
                {
                    return (short)EVVAVOInfo.NoInstall;
                }
                // Initialize only stores product data and fails only when the product name or
                // original file name ends up empty; the license itself is first queried later
                // through CheckLicense.
                retValue = LicenseManager.Initialize(ProductID, ProductName, VersionPart, MinorVersion, Revision, OptionExist, OptionFilePath, strProductName, strOriFileName, StartFlg);
            }
            else
            {
                retValue = HaspLicense.InitializeApp(ProductID, ProductName, VersionPart, MinorVersion, Revision, OptionExist, OptionFilePath);
            }
            // Set even after a failed initialization, so the query methods then reach the chosen
            // back end rather than returning their defaults.
            setAppOpLast = true;
            // Maps the bool to -1 (Licenced) or 0 (NoLicence); on the LicenseManager path true
            // means only that initialization succeeded.
            if (retValue)
            {
                return (short)EVVAVOInfo.Licenced;
            }
            else
            {
                return (short)EVVAVOInfo.NoLicence;
            }
        }

        /// <summary>
        /// コードファイル判定
        /// </summary>
        /// <param name="strID">判定に使用する、製品IDを指定します</param>
        /// <returns>コードファイルが無い場合true</returns>
        internal static bool IsCodeFileMissing(long strID, string strPath)
        {
            string tmp_Path = strPath;
            // Adds a trailing backslash so that "C:\App" and "C:\App\" are searched the same way.
            if (!tmp_Path.EndsWith(@"\"))
            {
                tmp_Path += @"\";
            }
            // The pattern is the product ID plus ".code*": for ID 1234 it matches 1234.code or
            // 1234.codex. GetFileSystemEntries returns directories as well as files, so a folder
            // with such a name also counts.
            string[] fileList = Directory.GetFileSystemEntries(tmp_Path, strID.ToString() + ".code*");
            return (fileList.Length == 0);
        }

        /// <summary>
        /// SCNPクライアントがインストールされているかを判定。<br/>
        /// アンインストール情報のレジストリキーを上から順に検索し、一つずつ、そのサブキーに、<br />
        /// 『DisplayName』のキーがあり、その値が　SCNPCLIENT　の場合にインストールされているものと認識し、trueを返す。<br />
        /// 該当するキーが無い場合は、falseを返す。
        /// </summary>
        /// <returns>true:インストール済み、false:未インストール</returns>
        internal static bool IsInstalled()
        {
            //レジストリの上から順に検索
            if (HasUninstallEntry(UninstallKey1))
            {
                return true;
            }
            else
            {
                // Only the Wow6432Node lookup is guarded. An exception there, such as from a
                // missing key, is swallowed and counts as not installed, while one from the first
                // lookup reaches the caller.
                try
                {
                    if (HasUninstallEntry(UninstallKey2))
                    {
                        return true;
                    }
                }
                catch
                {
                }
            }
            // Reached when neither key holds a matching entry or the second search threw.
            return false;
        }

        /// <summary>
        /// 指定したレジストリキーからアンインストール情報の標準表示名が
        /// SCNPCLIENTとなっているものがあるか検索し、ある場合は、インストールされているものと判定する。
        /// </summary>
        /// <param name="pathName">アンインストール情報のレジストリキーを指定</param>
        /// <returns></returns>
        internal static bool HasUninstallEntry(string pathName)
        {
            // Set when a matching subkey is found; it also ends the outer loop. Keys are opened
            // read-only. OpenSubKey returns null for a missing key, so the calls below then throw
            // instead of returning false.
            bool tmpFlg = false;
            //アンインストール情報が含まれるレジストリキーを取得
            RegistryKey pathKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(pathName, false);
            //アンインストール情報の配下に存在するサブキーを列挙
            string[] childPathName = pathKey.GetSubKeyNames();
            //先ほど列挙されたキーの分だけループ
            for (int j = 0; j < childPathName.Length; j++)
            {
                //子キーを開く
                RegistryKey childPathKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(pathName + @"\" + childPathName[j], false);
                //子キーに存在しているキー一覧を取得
                string[] keyName = childPathKey.GetValueNames();
                //子キーに存在しているキーの数だけループ
                for (int i = 0; i < keyName.Length; i++)
                {
                    //キー「DisplayName」が存在しており、無名でなく値がSCNPCLIENTの場合、trueとしてループを抜ける
                    if ((keyName[i] == UninstallKey4) &&
                        (childPathKey.GetValue(keyName[i]) != null) &&
                        (childPathKey.GetValue(keyName[i]).ToString().ToUpper() == UninstallKey5.ToUpper()))
                    {
                        // The value name must equal DisplayName exactly, while the value is
                        // compared after ToUpper on both sides, so "ScnpClient" matches as well.
                        tmpFlg = true;
                        // Leaves only the value-name loop; the child key is still closed before
                        // the outer loop is left.
                        break;
                    }
                }
                //生成した子キーを破棄
                childPathKey.Close();

                //SCNPCLIENTのサブキーがあったら抜ける
                if (tmpFlg)
                {
                    // Stops at the first matching program entry; later subkeys are not opened.
                    break;
                }
            }
            //生成したアンインストール情報の親キーを破棄
            pathKey.Close();
            return tmpFlg;
        }

        /// <summary>
        /// ライセンス認証オプションモジュールを使って、ライセンス認証チェックを行います。
        /// </summary>
        /// <param name="silentOption">Trueを設定すると、サイレントモードで取得動作を行います</param>
        internal static bool CheckLicense(bool silentOption = false)
        {
            bool retValue;
            // Before registration, or when registration returned NoInstall, the check fails
            // without contacting a back end.
            if (!setAppOpLast)
            {
                retValue = false;
            }
            else if (secureKeyFlg)
            {
                // TryCheckLicense shows any exception that reaches it in a message box and returns
                // false instead of throwing.
                retValue = LicenseManager.TryCheckLicense(silentOption);
            }
            else
            {
                retValue = HaspLicense.ValidateLicense(silentOption);
            }
            return retValue;
        }

        /// <summary>
        /// ライセンス認証オプションモジュールを使って、ライセンス認証状態をチェックします。
        /// </summary>
        /// <returns>0:ライセンス未取得、1:ライセンス認証済、2:セキュアキー未接続</returns>
        internal static int ReadLicenseCode(bool silentOption = false)
        {
            // Unregistered calls return NoInstall, value 2.
            if (!setAppOpLast)
            {
                return (short)EVVAVOInfo.NoInstall;
            }
            else if (secureKeyFlg)
            {
                // The value comes from the client through function code 3 and is passed on
                // unchanged; 0 comes back if an exception stops it before the client writes a
                // value.
                return LicenseManager.TryGetLicenseCode(silentOption);
            }
            else
            {
                HaspLicense.IsLicenseAvailable(silentOption);
                return (short)EVVAVOInfo.NoInstall;
            }
        }

        /// <summary>
        /// 回収された契約内容に、指定のIDのオプション契約が含まれているか判定します。
        /// </summary>
        /// <param name="licenseOptionIndex">オプションIDを指定します</param>
        /// <param name="displayMessageFlg">Trueだと、ライセンス時にオプションIDがなかったときにメッセージを表示します。</param>
        /// <returns>オプション契約の存在有無</returns>
        internal static bool CheckOption(int licenseOptionIndex, bool displayMessageFlg = false)
        {
            bool retValue;
            // Unregistered calls report the option as absent and never show a message.
            if (!setAppOpLast)
            {
                retValue = false;
            }
            else if (secureKeyFlg)
            {
                // LicenseManager looks the ID up in the option IDs stored by its CheckLicense, so
                // this is false until a check with form code 1 has run.
                retValue = LicenseManager.CheckOption(licenseOptionIndex, displayMessageFlg);
            }
            else
            {
                retValue = HaspLicense.HasOption(licenseOptionIndex, displayMessageFlg);
            }
            return retValue;

        }

        /// <summary>
        /// オプションIDと名称を登録します。
        /// 登録すると、オプション契約がないときに画面に名称を表示できます。
        /// 同じIDの重複登録はできません。
        /// </summary>
        /// <param name="licenseOptionIndex">コード化したオプション情報のIDを設定</param>
        /// <param name="licenseOptionLabel">オプション名称ラベルを設定</param>
        /// <param name="licenseOptionType"></param>
        /// <returns></returns>
        internal static bool AddOption(long licenseOptionIndex, string licenseOptionLabel, int licenseOptionType = 0)
        {
            bool retValue;
            if (!setAppOpLast)
            {
                // Before registration nothing is stored. On the LicenseManager path each
                // Initialize rebuilds the label list, and labels added before a CheckLicense call
                // are sent to the client during that call.
                retValue = false;
            }
            else if (secureKeyFlg)
            {
                retValue = LicenseManager.AddOption(licenseOptionIndex, licenseOptionLabel, licenseOptionType);
            }
            else
            {
                // The option type is not passed on the HaspLicense path.
                retValue = HaspLicense.RegisterOption(licenseOptionIndex, licenseOptionLabel);
            }
            return retValue;
        }

        /// <summary>
        /// セキュアキーのユーザー名を取得します。
        /// </summary>
        /// <returns>ユーザー名</returns>
        internal static string GetUserName()
        {
            string retValue;
            if (!setAppOpLast)
            {
                // Empty before registration; on the LicenseManager path the name is also empty
                // until a CheckLicense call with form code 1 stores it.
                retValue = "";
            }
            else if (secureKeyFlg)
            {
                retValue = LicenseManager.GetUserName();
            }
            else
            {
                retValue = HaspLicense.GetUserName();
            }
            return retValue;
        }

        /// <summary>
        /// セキュアキーの有効期限を取得します。
        /// </summary>
        /// <returns>有効期限</returns>
        internal static DateTime GetExpirationDate()
        {
            DateTime retValue;
            if (!setAppOpLast)
            {
                // Before registration the current time is returned, so the date reads as expiring
                // now.
                retValue = DateTime.Now;
            }
            else if (secureKeyFlg)
            {
                // The date cached by the last CheckLicense; before any check reaches the client it
                // is the default DateTime value.
                retValue = LicenseManager.GetExpirationDate();
            }
            else
            {
                retValue = HaspLicense.GetExpirationDate();
            }
            return retValue;
        }

        /// <summary>
        /// セキュアキーの契約内容を検証（デモライセンス判定）
        /// </summary>
        /// <returns></returns>
        internal static bool IsDemo()
        {
            bool retValue;
            if (!setAppOpLast)
            {
                // Unregistered calls count as demo.
                retValue = true;
            }
            else if (secureKeyFlg)
            {
                // Compares the form cached by the last CheckLicense; before any form code 1, the
                // cache holds Maintenance, so this is false.
                retValue = LicenseManager.IsDemo();
            }
            else
            {
                retValue = HaspLicense.IsTrialLicense();
            }
            return retValue;
        }

        /// <summary>
        /// セキュアキーの契約内容を検証（限定ライセンスの使用判定）
        /// </summary>
        /// <returns></returns>
        internal static bool IsLimited()
        {
            bool retValue;
            if (!setAppOpLast)
            {
                // Unregistered calls count as limited.
                retValue = true;
            }
            else if (secureKeyFlg)
            {
                retValue = LicenseManager.IsLimited();
            }
            else
            {
                retValue = HaspLicense.IsFullLicense();
            }
            return retValue;
        }

        /// <summary>
        /// ライセンスオプション値の判定を行います
        /// </summary>
        /// <param name="intOption"></param>
        /// <returns></returns>
        internal static bool IsOptionAvailable(int intOption)
        {
            bool retValue = false;
            if (!setAppOpLast)
            {
                retValue = false;
            }
            else if (secureKeyFlg)
            {
                // Only a state of exactly 1 counts. QueryOptionState asks the client with code 12
                // and, when that gives 1, again with code 11, so the result tested here is the
                // second call's.
                retValue = false;
                if (LicenseManager.QueryOptionState(intOption) == 1)
                {
                    retValue = true;
                }
            }
            else
            {
                // HaspLicense gets false for the message flag, so no message is shown here.
                retValue = HaspLicense.HasOption(intOption, false);
            }
            return retValue;
        }

        /// <summary>
        /// 入力値判定
        /// </summary>
        /// <param name="intOption">チェックを行うOIDを設定します</param>
        /// <returns>OIDの値が1の場合true</returns>
        internal static bool IsOptionLicensed(int intOption)
        {
            // Only the LicenseManager path can set true; on the HaspLicense path the result stays
            // false.
            bool retValue = false;
            if (!setAppOpLast)
            {
                retValue = false;
            }
            else if (secureKeyFlg)
            {
                retValue = false;
                // QueryOptionCode makes only the code 12 call. This can therefore differ from
                // IsOptionAvailable, which tests the code 11 result after a 1.
                if (LicenseManager.QueryOptionCode(intOption) == 1)
                {
                    retValue = true;
                }
            }
            return retValue;
        }
    }

}
