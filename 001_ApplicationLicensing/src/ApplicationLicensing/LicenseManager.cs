/*
 * Wraps ClientDllIf for the LicenseManager back end and caches what it reports. Initialize stores
 * product data in appInfo and resets the option label list, and AddOption appends labels to it.
 * CheckLicense sends each label to the client with function code 6, then requests the license with
 * code 1. When the returned form code is 1, it copies option IDs, user name, expiration date and
 * license form into static fields. CheckOption, GetUserName, GetExpirationDate, IsDemo and
 * IsLimited read only those cached fields, while GetLicenseCode, QueryOptionState and
 * QueryOptionCode call the client each time. All state is static and shared, and Initialize must
 * run before AddOption or CheckLicense, which use Options.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ClientDll;
namespace ApplicationLicensing
{
    class LicenseManager
    {
        /// <summary>
        /// The client's license form is cast straight to this enum, so these numbers must match the
        /// client's; IsDemo and IsLimited test only Demo and Limited.
        /// </summary>
        internal enum LicenseFormEnum
        {
            Maintenance=0,      // 保守契約あり
            NoMaintenance=1,    // 保守契約なし
            Demo=2,             // デモ
            Agency = 3,        //代理店ライセンス
            Limited = 4,        //限定ライセンス
        }

        /// <summary>
        /// Product data captured by Initialize and copied onto each client object; ProductName,
        /// OriFileName and NotAutoStartFlg go by ref into function code 1.
        /// </summary>
        internal struct evvavoApplicationInfo
        {
            internal long ID;
            internal string Name;
            internal int Version;
            internal int Revision;
            internal bool OptionExist;
            internal string OptionFilePath;
            internal string ProductName;
            internal string OriFileName;
            internal bool NotAutoStartFlg;
        }

        /// <summary>
        /// One option label entry. Index 0 of Options is a blank placeholder added by Initialize,
        /// which AddOption and CheckOption skip by starting at 1.
        /// </summary>
        internal struct appOptionStructure
        {
            internal long appOptionID;
            internal string appOptionName;
            internal int appOptionType;
        }

        /// <summary>
        /// Count of option IDs reported at the last form code 1. OptionIds then holds OptionCount +
        /// 1 entries, used from 1 to OptionCount, with slot 0 left at 0.
        /// </summary>
        internal static int OptionCount;
        internal static long[] OptionIds;
        internal static List<appOptionStructure> Options;
        private static evvavoApplicationInfo appInfo;
        /// <summary>
        /// Cached by CheckLicense; reset on each call that gets a result from the client and filled
        /// only for form code 1.
        /// </summary>
        private static string lcsUserName;
        private static DateTime lcsExpirationDate;
        private static LicenseFormEnum lcsLicenseForm;

        /// <summary>
        /// Last form code received from function code 1. Each CheckLicense presets it to 1, so it
        /// still reads 1 if an exception interrupts the check before the assignment.
        /// </summary>
        public static int GetLicenseRetCode;

        internal static bool Initialize(long ProductID, string ProductName, int VersionPart, int MinorVersion, int Revision, bool OptionExist, string OptionFilePath, string strProductName = "", string strOriFileName = "", bool StartFlg = false)
        {
            // Stays true unless the name check below returns false.
            bool retValue = true;

            appInfo.ID = ProductID;
            appInfo.Name = ProductName;
            // Only the major part is kept, times 100: VersionPart 3 becomes 300.
            appInfo.Version = VersionPart * 100;
            appInfo.Revision = Revision;
            appInfo.OptionExist = OptionExist;
            appInfo.OptionFilePath = OptionFilePath;

            // An empty argument falls back to the running application's product name; a null
            // argument does not take this branch.
            if (strProductName == "")
            {
                //製品情報が引数で渡されていない場合は、現在動作しているアプリケーション(SCNPーClient In C#プロジェクト本体)の情報を取得
                appInfo.ProductName = Application.ProductName;
            }
            else
            {
                //製品情報が引数で渡されている場合は、その情報を使用
                appInfo.ProductName = strProductName;
            }

            // Falls back to the running executable's file name, without its directory.
            if (strOriFileName == "")
            {
                //オリジナルファイル名が引数で渡されていない場合は、現在動作しているアプリケーション(SCNPーClient In C#プロジェクト本体)の情報を取得
                appInfo.OriFileName = System.IO.Path.GetFileName(Application.ExecutablePath);
            }
            else
            {
                //オリジナルファイル名が引数で渡されている場合は、その情報を使用
                appInfo.OriFileName = strOriFileName;
            }

            //製品情報とオリジナルファイル名のどちらかが無い場合は警告
            if (appInfo.ProductName == "" || appInfo.OriFileName == "")
            {
                // Shown regardless of any silent option; returning here leaves Options and
                // OptionIds as they were before this call.
                MessageBox.Show("アプリケーションの製品名とオリジナルファイル名のいずれかが設定されていません。\r\n必ず設定するようにしてください。\r\n\r\n※このメッセージは開発者向けのメッセージです。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            appInfo.NotAutoStartFlg = StartFlg;

            // A zero-length array, so CheckOption finds nothing until CheckLicense refills it.
            OptionCount = 0;
            OptionIds = new long[OptionCount];

            // The placeholder with ID 0 in slot 0 keeps real labels at index 1 and up, though
            // CheckLicense still sends it to the client with the others.
            Options = new List<appOptionStructure>();
            appOptionStructure tmp_appOption;
            tmp_appOption.appOptionID = 0;
            tmp_appOption.appOptionName = "";
            tmp_appOption.appOptionType = 0;
            Options.Add(tmp_appOption);
            return retValue;
        }

        internal static bool AddOption(long appOptionID, string appOptionName, int appOptionType = 0)
        {
            bool retValue = false;
            // Rejects an ID already registered. The search starts at 1, so ID 0 can still be added
            // beside the placeholder.
            for (int i = 1; i < Options.Count; i++)
            {
                if (Options[i].appOptionID == appOptionID)
                {
                    return false;
                }
            }

            appOptionStructure tmp_appOption;
            tmp_appOption.appOptionID = appOptionID;
            tmp_appOption.appOptionName = appOptionName;
            tmp_appOption.appOptionType = appOptionType;
            Options.Add(tmp_appOption);
            return retValue;
        }

        internal static bool TryCheckLicense(bool silentOption = false)
        {
            bool retValue = false;
            try
            {
                retValue = CheckLicense(silentOption);
            }
            catch (Exception err)
            {
                // The exception message is shown with the application name as caption, and the
                // result stays false.
                MessageBox.Show(err.Message, appInfo.Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return retValue;
        }

        internal static bool CheckLicense(bool silentOption = false)
        {
            bool retValue = false;
            try
            {
                int tmp_LicenseForm = 0;
                // Preset before the client is called; see GetLicenseRetCode.
                GetLicenseRetCode = 1;
                ClientDllIf evvavoDll = new ClientDllIf();

                evvavoDll = new ClientDllIf();
                evvavoDll.ApplicationName = appInfo.Name;
                evvavoDll.ApplicationID = (int)appInfo.ID;
                // The cast has no range check: in the default unchecked context a major version of
                // 328 or more (32800) wraps to a negative short.
                evvavoDll.ApplicationVersion = (short)appInfo.Version;
                evvavoDll.ApplicationRevision = (short)appInfo.Revision;
                evvavoDll.ApplicationInstallationDir = appInfo.OptionFilePath;
                evvavoDll.OptionExist = appInfo.OptionExist;
                evvavoDll.SilentOption = silentOption;

                // Dummy ref arguments that fill the unused slots of CallFunction's fixed
                // signature: ten strings, ten bools, ten dates, ten ints, ten doubles and one
                // final string. One variable fills many slots of the same type.
                string str1 = "";
                bool bl1 = false;
                DateTime dt1 = DateTime.Now;
                int i1 = 0;
                double dbl1 = 0.0;
                string str2 = "";

                // Sends every Options entry, slot 0 included, with code 6: name in the first
                // string slot, ID and type in the first two int slots. The results are not read,
                // and the ID is narrowed from long to int.
                for (int i = 0; i < Options.Count; i++)
                {
                    string tmp_appOptionName = Options[i].appOptionName;
                    int tmp_appOptionID = (int)Options[i].appOptionID;
                    int tmp_appOptionType = Options[i].appOptionType;
                    evvavoDll.CallFunction(6, ref tmp_appOptionName, ref str1, ref str1, ref str1, ref str1,
                        ref str1, ref str1, ref str1, ref str1, ref str1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1,
                        ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1,
                        ref tmp_appOptionID, ref tmp_appOptionType, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1,
                        ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1,
                        ref str2);
                }

                //--------------------------------------------
                //ライセンス参照モード
                //--------------------------------------------
                str1 = "";
                // Resets the shared dummies, which the ref calls above may have changed, before
                // the code 1 call.
                bl1 = false;
                dt1 = DateTime.Now;
                i1 = 0;
                dbl1 = 0.0;
                str2 = "";
                // Code 1 takes product name and original file name in the first two string slots
                // and NotAutoStartFlg in the first bool slot. It returns the form code in the
                // first int slot. Its bool result survives only when the form code is not 1, since
                // case 1 sets true.
                retValue = evvavoDll.CallFunction(1, ref appInfo.ProductName, ref appInfo.OriFileName, ref str1, ref str1, ref str1,
                    ref str1, ref str1, ref str1, ref str1, ref str1, ref appInfo.NotAutoStartFlg, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref dt1,
                    ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref tmp_LicenseForm, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1,
                    ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1,
                    ref str2);

                // Cleared before the result is read, so a check without form code 1 leaves an
                // empty name, the current time and Maintenance.
                lcsUserName = "";
                lcsExpirationDate = DateTime.Now;
                lcsLicenseForm = LicenseFormEnum.Maintenance;

                GetLicenseRetCode = tmp_LicenseForm;
                switch (tmp_LicenseForm)
                {
                    // Form code 1 copies the client's zero-based option list into OptionIds from
                    // index 1: with three options, GetOptionId(0) lands in OptionIds[1] and
                    // GetOptionId(2) in OptionIds[3].
                    case 1:
                        retValue = true;
                        OptionCount = evvavoDll.GetOptionNum();
                        OptionIds = new long[OptionCount + 1];
                        for (int i = 1; i <= OptionCount; i++)
                        {
                            OptionIds[i] = evvavoDll.GetOptionId(i - 1);
                        }
                        lcsUserName = evvavoDll.UserName;
                        lcsExpirationDate = evvavoDll.ExpirationDate;
                        // A form value outside 0 to 4 is kept as an unnamed enum value, for which
                        // IsDemo and IsLimited both return false.
                        lcsLicenseForm = (LicenseFormEnum)evvavoDll.LicenseForm;
                        break;

                    // Codes 0, 2, 3 and any other keep the client's bool result and the cleared
                    // cache.
                    case 0:
                        break;

                    case 2:
                        break;

                    case 3:
                        break;
                }

            }
            catch (Exception err)
            {
                // Any exception, including one from creating the client object, is shown with an
                // added termination notice; the method itself only returns false.
                MessageBox.Show(err.Message + "\r\n\r\nプログラムを終了します。", appInfo.Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            return retValue;
        }

        internal static int TryGetLicenseCode(bool silentOption = false)
        {
            // Stays 0 if an exception escapes GetLicenseCode.
            int retValue = 0;
            try
            {
                retValue = GetLicenseCode(silentOption);
            }
            catch (Exception err)
            {
                MessageBox.Show(err.Message, appInfo.Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return retValue;
        }
        internal static int GetLicenseCode(bool silentOption = false)
        {
            // Receives the status straight from the client; 0 if the client leaves it unchanged.
            int retValue = 0;
            try
            {
                //--------------------------------------------
                //ライセンス認証状態確認モード
                //--------------------------------------------
                ClientDllIf wEvvavoDll = new ClientDllIf();

                wEvvavoDll = new ClientDllIf();
                wEvvavoDll.ApplicationName = appInfo.Name;
                wEvvavoDll.ApplicationID = (int)appInfo.ID;
                wEvvavoDll.ApplicationVersion = (short)appInfo.Version;
                wEvvavoDll.ApplicationRevision = (short)appInfo.Revision;
                wEvvavoDll.ApplicationInstallationDir = appInfo.OptionFilePath;
                wEvvavoDll.OptionExist = appInfo.OptionExist;
                wEvvavoDll.SilentOption = silentOption;

                string str1 = "";
                bool bl1 = false;
                DateTime dt1 = DateTime.Now;
                int i1 = 0;
                double dbl1 = 0.0;
                string str2 = "";
                // Code 3 writes the status into retValue through the first int slot. Unlike code
                // 1, no product name or file name is sent.
                wEvvavoDll.CallFunction(3, ref str1, ref str1, ref str1, ref str1, ref str1,
                    ref str1, ref str1, ref str1, ref str1, ref str1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1,
                    ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1,
                    ref retValue, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1,
                    ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1,
                    ref str2);

                // The cases only document the codes; any value, listed or not, is returned as
                // received.
                switch (retValue)
                {
                    case 0:
                        // ライセンス未取得
                        break;

                    case 1:
                        // ライセンス認証済
                        break;

                    case 2:
                        // セキュアキー未接続
                        //サイレントオプションがOFFなら表示が出るようになる
                        break;
                }
            }
            catch (Exception err)
            {
                // On exception the message is shown and the value set so far, 0 unless the client
                // wrote one, is returned.
                MessageBox.Show(err.Message + "\r\n\r\nプログラムを終了します。", appInfo.Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return retValue;
        }

        internal static bool CheckOption(int licenseOptionIndex, bool displayMessageFlg = false)
        {
            bool retValue = false;
            // Searches OptionIds from OptionCount down to 1, never comparing slot 0, so ix ends at
            // 0 on no match. With OptionIds {0, 10, 20} and OptionCount 2, index 20 stops at ix 2
            // and gives true, while index 30 ends at 0.
            int ix = OptionCount;
            for (; ix > 0; ix--)
            {
                if (OptionIds[ix] == licenseOptionIndex)
                {
                    break;
                }
            }
            if (ix > 0)
            {
                retValue = true;
            }
            // The message names the option when AddOption registered a label for the ID; otherwise
            // a generic text is shown.
            if (displayMessageFlg && !retValue)
            {
                string appOptionName = "";
                // Starting at 1 skips the placeholder; the first label with the ID is used.
                for (ix = 1; ix < Options.Count; ix++)
                {
                    if (Options[ix].appOptionID == licenseOptionIndex)
                    {
                        appOptionName = Options[ix].appOptionName;
                        break;
                    }
                }
                if (appOptionName == "")
                {
                    MessageBox.Show("取得しているライセンスでは、このオプションはご利用できません！！！", appInfo.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                else
                {
                    MessageBox.Show("取得しているライセンスでは 『 " + appOptionName + " 』 をご利用できません！！！", appInfo.Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return retValue;
        }

        /// <summary>
        /// セキュアキーのユーザー名を取得します。
        /// </summary>
        /// <returns>ユーザー名</returns>
        internal static string GetUserName()
        {
            // Cached by the last CheckLicense; null before any check got a result from the client.
            return lcsUserName;
        }

        /// <summary>
        /// セキュアキーの有効期限を取得します。
        /// </summary>
        /// <returns>有効期限</returns>
        internal static DateTime GetExpirationDate()
        {
            // The default DateTime value before any check got a result from the client.
            return lcsExpirationDate;
        }

        /// <summary>
        /// セキュアキーの契約内容を取得（デモライセンス判定）
        /// </summary>
        /// <returns>デモライセンスの場合true</returns>
        internal static bool IsDemo()
        {
            // Maintenance, the enum's zero value, until a form code 1 check stores the client's
            // form.
            if (lcsLicenseForm == LicenseFormEnum.Demo)
            {
                return true;
            }else{
                return false;
            }
        }
        /// <summary>
        /// セキュアキーの契約内容を取得（限定ライセンス判定）
        /// </summary>
        /// <returns>限定ライセンスの場合true</returns>
        internal static bool IsLimited()
        {
            if (lcsLicenseForm == LicenseFormEnum.Limited)
            {
                return true;
            }else{
                return false;
            }
        }

        /// <summary>
        /// セキュアキー上の能力を返します、この値を元に、機能制限を切り替えます
        /// </summary>
        /// <param name="OID"></param>
        /// <returns></returns>
        internal static int QueryOptionState(int OID)
        {
            ClientDllIf wEvvavoDll;                // EVVAVOClientDLLインターフェースオブジェクト
            // Unlike CheckLicense, no application name, ID or version is set on this object before
            // the call.
            wEvvavoDll = new ClientDllIf();
            int retValue = 0;
            string str1 = "";
            bool bl1 = false;
            DateTime dt1 = DateTime.Now;
            int i1 = 0;
            double dbl1 = 0.0;
            string str2 = "";
            // Code 12 takes the option ID in the first int slot and writes its result into
            // retValue through the second.
            wEvvavoDll.CallFunction(12, ref str1, ref str1, ref str1, ref str1, ref str1,
                    ref str1, ref str1, ref str1, ref str1, ref str1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1,
                    ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1,
                    ref OID, ref retValue, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1,
                    ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1,
                    ref str2);

            // Only a first result of 1 leads to the code 11 call, whose output replaces retValue.
            // Any other first result, such as 0, is returned unchanged, and after a 1 the method
            // returns whatever code 11 writes.
            if (retValue == 1)
            {
                str1 = "";
                bl1 = false;
                dt1 = DateTime.Now;
                i1 = 0;
                dbl1 = 0.0;
                str2 = "";

                wEvvavoDll.CallFunction(11, ref str1, ref str1, ref str1, ref str1, ref str1,
                    ref str1, ref str1, ref str1, ref str1, ref str1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1,
                    ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1,
                    ref OID, ref retValue, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1,
                    ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1,
                    ref str2);
            }
            return retValue;
        }

        internal static int QueryOptionCode(int OID)
        {
            ClientDllIf wEvvavoDll;                // EVVAVOClientDLLインターフェースオブジェクト
            wEvvavoDll = new ClientDllIf();
            int retValue = 0;
            string str1 = "";
            bool bl1 = false;
            DateTime dt1 = DateTime.Now;
            int i1 = 0;
            double dbl1 = 0.0;
            string str2 = "";

            // The same code 12 call as the first step of QueryOptionState, returned without the
            // follow-up call.
            wEvvavoDll.CallFunction(12, ref str1, ref str1, ref str1, ref str1, ref str1,
                    ref str1, ref str1, ref str1, ref str1, ref str1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1, ref bl1,
                    ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1, ref dt1,
                    ref OID, ref retValue, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1, ref i1,
                    ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1, ref dbl1,
                    ref str2);

            return retValue;
        }
    }
}
