/*
 * Checks a license by reading identity fields from a hardware key through the native Genuine.dll
 * and comparing them with a code file beside the application, then keeps licensed option IDs, user
 * name, expiry and license form in static fields. InitializeApp must run first: it builds the code
 * file path and resets the tables RegisterOption and ValidateLicense fill. ValidateLicense drives
 * the rest: LoginHasp reads the key, LoadCode picks the format-100 or format-110 parser, the
 * results are matched, and the run revision is saved in the user registry. The getters return
 * meaningful data only after a successful ValidateLicense.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.IO;
using System.Windows.Forms;
using System.Security.Cryptography;
using Microsoft.Win32;
using ClientDll;

namespace ApplicationLicensing
{
    /// <summary>
    /// All state is static, so one set of application, license and option data is shared by every
    /// caller.
    /// </summary>
    internal class HaspLicense
    {
        /// <summary>
        /// Parsed license data in its current shape; both file parsers fill it completely, while
        /// LoginHasp fills only HaspFormat, UserID, UserName and AppID from the key.
        /// </summary>
        internal struct HaspCodeDataStructure
        {
            internal Int16 CodeFormat;                        //コードファイルフォーマット
            internal Int16 HaspFormat;                        //HASPオーナーコードフォーマット
            internal string UserID;                           //ユーザーが区別できる番号
            internal string UserName;                         //商品版ユーザー名
            internal Int32 AppID;                             //商品固有ID
            internal Int16 AppVer;                            //商品グレード N×100
            /// <summary>
            /// Used 1-based: slot 0 is allocated but never filled or read, here and in every option
            /// array below.
            /// </summary>
            internal Int32[] OptionIDs;                       //オプション商品固有ID
            internal DateTime ExpirationDate;                 //許諾期限
            internal Int16 LastRunRev;                        //最終起動リビジョン
            /// <summary>
            /// 2 marks a trial and 4 a full license; format-100 files leave it 0, which is neither.
            /// </summary>
            internal Int32 LicenseForm;                     //使用形態
        }

        /// <summary>
        /// Older layout without LicenseForm; LoadCode100File parses into this and then copies it
        /// into HaspCodeDataStructure.
        /// </summary>
        internal struct HaspCodeData100Structure
        {
            internal Int16 CodeFormat;                        //コードファイルフォーマット
            internal Int16 HaspFormat;                        //HASPオーナーコードフォーマット
            internal string UserID;                           //ユーザーが区別できる番号
            internal string UserName;                         //商品版ユーザー名
            internal Int32 AppID;                             //商品固有ID
            internal Int16 AppVer;                            //商品グレード N×100
            internal Int32[] OptionIDs;                       //オプション商品固有ID
            internal DateTime ExpirationDate;                 //許諾期限
            internal Int16 LastRunRev;                        //最終起動リビジョン
        }

        /// <summary>
        /// Raw text bytes of each field as cut from the decoded body of a format-110 file, each
        /// array sized from the length header before the body is read.
        /// </summary>
        internal struct CodeFileByteStructure
        {
            internal Byte[] HaspFormatByte;                        //HASPオーナーコードフォーマット
            internal Byte[] UserIDByte;                           //ユーザーが区別できる番号
            internal Byte[] UserNameByte;                         //商品版ユーザー名
            internal Byte[] AppIDByte;                             //商品固有ID
            internal Byte[] AppVerByte;                            //商品グレード N×100
            internal CodeFileOptionsByteStructure[] OptionIDs;     //オプション商品固有ID
            internal Byte[] ExpirationDateByte;                 //許諾期限
            internal Byte[] LastRunRevByte;                        //最終起動リビジョン
            internal byte[] LicenseFormByte;                       //使用形態
        }

        internal struct CodeFileByte100Structure
        {
            internal Byte[] HaspFormatByte;                        //HASPオーナーコードフォーマット
            internal Byte[] UserIDByte;                           //ユーザーが区別できる番号
            internal Byte[] UserNameByte;                         //商品版ユーザー名
            internal Byte[] AppIDByte;                             //商品固有ID
            internal Byte[] AppVerByte;                            //商品グレード N×100
            internal CodeFileOptionsByteStructure[] OptionIDs;     //オプション商品固有ID
            internal Byte[] ExpirationDateByte;                 //許諾期限
            internal Byte[] LastRunRevByte;                        //最終起動リビジョン
        }

        /// <summary>
        /// Wrapper so each option ID can hold its own byte array of a different length.
        /// </summary>
        internal struct CodeFileOptionsByteStructure
        {
            internal Byte[] OptionIDsByte;
        }

        /// <summary>
        /// Values given to InitializeApp; Version is stored multiplied by 100 so it compares
        /// directly with AppVer from the code file.
        /// </summary>
        internal struct HaspCodeApplicationInfo
        {
            internal Int64 ID;                                //アプリケーションＩＤ
            internal string Name;                             //アプリケーション名称
            internal Int32 Version;                           //アプリケーション版
            internal Int32 Revision;                          //アプリケーションリビジョン
            internal Boolean OptionExist;                     //オプション有無
            internal string AppPath;                          //プログラムパス
        }

        /// <summary>
        /// First Int16 of a current code file; also written into CodeFormat when a format-100 file
        /// is converted.
        /// </summary>
        private const Int16 CodeFormat = 110;

        private const Int16 Code100Format = 100;

        /// <summary>
        /// The HaspFormat field inside a code file must parse to this value or the file is
        /// rejected.
        /// </summary>
        private const Int16 HaspFormat = 300;

        /// <summary>
        /// Passed to SetHaspType before every login.
        /// </summary>
        private const Int16 HaspType = 11;

        /// <summary>
        /// Passed to HaspLogin as its item argument.
        /// </summary>
        private const Int16 HaspItemUserName = -32767;

        private const Int32 LicenseFormTrial = 2;

        private const Int32 LicenseFormFull = 4;

        /// <summary>
        /// Fields read from the key by LoginHasp; ValidateLicense compares them with gCodeData.
        /// </summary>
        private static HaspCodeDataStructure gCurrentCodeData;
        /// <summary>
        /// Result of the last successful LoadCode; left unchanged when loading fails.
        /// </summary>
        private static HaspCodeDataStructure gCodeData;
        /// <summary>
        /// Built by InitializeApp; ValidateLicense may lengthen it with a user-ID suffix, and that
        /// change persists for later calls.
        /// </summary>
        private static string gCodeFileName;
        /// <summary>
        /// Options registered by RegisterOption, used only to find a display name for HasOption's
        /// message; slot 0 is a placeholder.
        /// </summary>
        private static appOptionStructure[] gAppOption;
        /// <summary>
        /// Highest valid index into gOptions; 0 means no licensed options.
        /// </summary>
        private static Int32 gOptionMaxIndex;
        /// <summary>
        /// Licensed option IDs copied from the code file on successful validation, 1-based like
        /// OptionIDs.
        /// </summary>
        private static Int64[] gOptions;
        /// <summary>
        /// Its Name is also the caption of every message box in this class.
        /// </summary>
        private static HaspCodeApplicationInfo gApp;
        private static string gUserName;
        private static DateTime gExpirationDate;
        private static Int32 gLicenseForm;

        [DllImport("Genuine.dll", EntryPoint = "HaspLogin")]
        private static extern Int16 HaspLogin(Int16 item);

        [DllImport("Genuine.dll", EntryPoint = "HaspLogout")]
        private static extern Int16 HaspLogout();

        /// <summary>
        /// The native side writes into memory starting at the referenced byte; LoginHasp passes the
        /// first element of a 112-byte buffer.
        /// </summary>
        [DllImport("Genuine.dll", EntryPoint = "HaspRead")]
        private static extern Int16 HaspRead(ref Byte buffer);

        [DllImport("Genuine.dll", EntryPoint = "SetHaspType")]
        private static extern void SetHaspType(Int16 haspType);

        internal struct appOptionStructure
        {
            internal Int64 appOptionID;
            internal string appOptionName;
        }

        /// <summary>
        /// Peeks at the first Int16 to choose a parser, closes the file, and lets that parser
        /// reopen it from the start. Example: a file starting with 100 goes to LoadCode100File, 110
        /// to LoadCodeFile, anything else returns false. An empty name, a missing file or a file
        /// shorter than two bytes also returns false.
        /// </summary>
        private static Boolean LoadCode(string fileName)
        {
            Boolean answer = false;
            Int16 format = 0;
            HaspCodeDataStructure codeData = new HaspCodeDataStructure();

            if (fileName != "" && File.Exists(fileName))
            {
                Boolean err = false;
                FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
                BinaryReader br = new BinaryReader(fs);
                try
                {
                    format = br.ReadInt16();                           //フォーマット情報
                }
                catch
                {
                    err = true;
                }
                finally
                {
                    br.Close();
                    fs.Close();
                }

                if (!err)
                {
                    switch (format)
                    {
                        case Code100Format:
                            if (LoadCode100File(fileName, ref codeData))
                            {
                                answer = true;
                            }
                            break;
                        case CodeFormat:
                            if (LoadCodeFile(fileName, ref codeData))
                            {
                                answer = true;
                            }
                            break;
                    }
                }
            }

            // The parser works on a local copy, so a failed or partial parse never overwrites the
            // previously loaded gCodeData.
            if (answer)
            {
                gCodeData = codeData;
            }

            return answer;
        }

        /// <summary>
        /// Logs in, reads key memory, logs out and stores the identity fields in gCurrentCodeData;
        /// returns true only when the read reports 0. On a failed read, errCode receives the login
        /// result, so 0 there means the login itself reported success.
        /// </summary>
        private static Boolean LoginHasp(bool quietMode, ref Int16 errCode)
        {
            Boolean answer = false;
            Int16 wErrCode;
            Byte[] wDataBuffer = new byte[1];

            try
            {
                SetHaspType(Int16.Parse(HaspType.ToString()));

                wErrCode = HaspLogin(HaspItemUserName);

                switch (wErrCode)
                {
                    case 0:
                        // Only login code 0 allocates the 112 bytes that the offsets read below
                        // require.
                        wDataBuffer = new byte[112];
                        break;
                    case 1:
                        errCode = wErrCode;
                        break;
                }

                if (HaspRead(ref wDataBuffer[0]) == 0)
                {
                    // Key memory layout: Int16 format at byte 0, 8 bytes of user ID from byte 2,
                    // 50 bytes of user name from byte 10 and an Int32 application ID from byte 60;
                    // text is decoded with Encoding.Default and trimmed of surrounding whitespace.
                    gCurrentCodeData.HaspFormat = BitConverter.ToInt16(wDataBuffer, 0);
                    gCurrentCodeData.UserID = System.Text.Encoding.Default.GetString(wDataBuffer, 2, 8).Trim();
                    gCurrentCodeData.UserName = System.Text.Encoding.Default.GetString(wDataBuffer, 10, 50).Trim();
                    gCurrentCodeData.AppID = BitConverter.ToInt32(wDataBuffer, 60);

                    answer = true;
                }
                else
                {
                    errCode = wErrCode;
                }

                // Logout runs whether or not the read succeeded, so the key session is closed
                // before any comparison.
                HaspLogout();

            }
            catch (Exception ex)
            {
                // Any exception, such as DllNotFoundException when Genuine.dll cannot be loaded,
                // lands here and counts as a failed login.
                if (!quietMode)
                {
                    MessageBox.Show(ex.Message.ToString(), gApp.Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                answer = false;
            }

            return answer;
        }

        /// <summary>
        /// Parses a format-100 file and, when its embedded HaspFormat is 300, returns it as a
        /// format-110 record with LicenseForm 0. The body has no separators between fields, so
        /// their positions come only from the lengths in the header.
        /// </summary>
        private static Boolean LoadCode100File(string fileName, ref HaspCodeDataStructure codeData)
        {
            Boolean answer = false;
            Int32 Format_Read = Code100Format;
            HaspCodeData100Structure codeData2 = new HaspCodeData100Structure();
            CodeFileByte100Structure codeFileByte = new CodeFileByte100Structure();
            Boolean err;
            Int16 wInt16 = 0;
            Byte[] wBytes = new byte[0];
            Byte[] wBytes2 = new byte[0];

            err = false;
            FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
            BinaryReader br = new BinaryReader(fs);
            try
            {
                // Header after this word: one Int16 per field holding its length minus one, in the
                // order HaspFormat, UserID, UserName, AppID, AppVer, option count, one length per
                // option, ExpirationDate, LastRunRev. Example: a stored 7 makes an 8-byte field.
                codeData2.CodeFormat = br.ReadInt16();                           //フォーマット情報

                wInt16 = br.ReadInt16();
                codeFileByte.HaspFormatByte = new Byte[wInt16 + 1];              //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.UserIDByte = new Byte[wInt16 + 1];                  //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.UserNameByte = new Byte[wInt16 + 1];                //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.AppIDByte = new Byte[wInt16 + 1];                   //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.AppVerByte = new Byte[wInt16 + 1];                  //長さマイナス１

                wInt16 = br.ReadInt16();
                // The array gets stored value + 1 slots and only slots 1 upward are used, so a
                // stored 2 means two options, each reading its own length next.
                codeFileByte.OptionIDs = new CodeFileOptionsByteStructure[wInt16 + 1];            //オプション商品固有IDカウント

                for (Int32 i = 1; i <= codeFileByte.OptionIDs.Length - 1; i++)
                {
                    wInt16 = br.ReadInt16();
                    codeFileByte.OptionIDs[i].OptionIDsByte = new Byte[wInt16 + 1];
                }

                wInt16 = br.ReadInt16();
                codeFileByte.ExpirationDateByte = new Byte[wInt16 + 1];          //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.LastRunRevByte = new Byte[wInt16 + 1];              //長さマイナス１

                // This array only fixes a read count of remaining + 1 bytes; ReadBytes stops at
                // end of stream, so wBytes ends up holding exactly the rest of the file.
                wBytes = new Byte[fs.Length - fs.Position + 1 + 1];
                wBytes = br.ReadBytes(wBytes.Length - 1);
            }
            catch
            {
                err = true;
            }
            finally
            {
                br.Close();
                fs.Close();
            }

            if (!err)
            {
                // Repeated here because this method reads the format word itself.
                if (codeData2.CodeFormat == Format_Read)       //ＣＧＦ１００フォーマット
                {
                    // Keeps every second byte walking backwards from the second-to-last: for a
                    // 7-byte body b0..b6, b6 is dropped and the result is b5, b3, b1, which is (7
                    // - 1) / 2 = 3 bytes.
                    wBytes2 = new Byte[(wBytes.Length - 1) / 2];
                    Int32 bCount = 0;
                    Int32 bCount1 = 0;
                    Int32 bCount2 = 0;
                    for (Int32 i = (wBytes.Length - 2); i >= 0; i += -1)          //wBytes.Length - 1 は ケツに埋め込んだバージョンなので除く
                    {
                        if (bCount2 == 0)
                        {
                            wBytes2[bCount1] = wBytes[i];
                            bCount1 += 1;
                        }
                        bCount2 += 1;
                        if (bCount2 == 2)
                        {
                            bCount2 = 0;
                        }
                    }

                    try
                    {
                        // Fields are cut consecutively in header order; a body too short for the
                        // declared lengths throws IndexOutOfRangeException, which is caught and
                        // rejects the file.
                        bCount = 0;
                        for (Int32 i = 0; i <= codeFileByte.HaspFormatByte.Length - 1; i++)
                        {
                            codeFileByte.HaspFormatByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.UserIDByte.Length - 1; i++)
                        {
                            codeFileByte.UserIDByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.UserNameByte.Length - 1; i++)
                        {
                            codeFileByte.UserNameByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.AppIDByte.Length - 1; i++)
                        {
                            codeFileByte.AppIDByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.AppVerByte.Length - 1; i++)
                        {
                            codeFileByte.AppVerByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 1; i <= codeFileByte.OptionIDs.Length - 1; i++)
                        {
                            for (Int32 j = 0; j <= codeFileByte.OptionIDs[i].OptionIDsByte.Length - 1; j++)
                            {
                                codeFileByte.OptionIDs[i].OptionIDsByte[j] = wBytes2[bCount];
                                bCount += 1;
                            }
                        }

                        for (Int32 i = 0; i <= codeFileByte.ExpirationDateByte.Length - 1; i++)
                        {
                            codeFileByte.ExpirationDateByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.LastRunRevByte.Length - 1; i++)
                        {
                            codeFileByte.LastRunRevByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                    }
                    catch
                    {
                        err = true;
                    }

                    if (!err)
                    {
                        try
                        {
                            // Fields are stored as text. Int16.Parse and Int32.Parse accept
                            // surrounding whitespace but nothing else, and DateTime.Parse uses the
                            // current culture, so a date text that culture rejects fails the whole
                            // file.
                            codeData2.HaspFormat = Int16.Parse(System.Text.Encoding.Default.GetString(codeFileByte.HaspFormatByte).Trim());
                            codeData2.UserID = System.Text.Encoding.Default.GetString(codeFileByte.UserIDByte).Trim();
                            codeData2.UserName = System.Text.Encoding.Default.GetString(codeFileByte.UserNameByte).Trim();
                            codeData2.AppID = Int32.Parse(System.Text.Encoding.Default.GetString(codeFileByte.AppIDByte));
                            codeData2.AppVer = Int16.Parse(System.Text.Encoding.Default.GetString(codeFileByte.AppVerByte));
                            codeData2.OptionIDs = new int[codeFileByte.OptionIDs.Length];
                            for (Int32 i = 1; i <= codeFileByte.OptionIDs.Length - 1; i++)
                                codeData2.OptionIDs[i] = Int32.Parse(System.Text.Encoding.Default.GetString(codeFileByte.OptionIDs[i].OptionIDsByte));
                            codeData2.ExpirationDate = DateTime.Parse(System.Text.Encoding.Default.GetString(codeFileByte.ExpirationDateByte));
                            codeData2.LastRunRev = Int16.Parse(System.Text.Encoding.Default.GetString(codeFileByte.LastRunRevByte));
                        }
                        catch
                        {
                            err = true;
                        }

                        if (!err)
                        {
                            // Copied only when HaspFormat is 300; the record is relabelled as
                            // format 110 so later code sees one shape, and LicenseForm 0 makes
                            // IsTrialLicense and IsFullLicense both false.
                            if (codeData2.HaspFormat == HaspFormat)
                            {
                                codeData.CodeFormat = CodeFormat;

                                codeData.HaspFormat = codeData2.HaspFormat;
                                codeData.UserID = codeData2.UserID;
                                codeData.UserName = codeData2.UserName;
                                codeData.AppID = codeData2.AppID;
                                codeData.AppVer = codeData2.AppVer;
                                codeData.OptionIDs = codeData2.OptionIDs;
                                codeData.ExpirationDate = codeData2.ExpirationDate;
                                codeData.LastRunRev = codeData2.LastRunRev;

                                codeData.LicenseForm = 0;

                                answer = true;
                            }
                        }
                    }
                }
            }

            return answer;
        }

        /// <summary>
        /// Same layout and decoding as LoadCode100File plus a trailing LicenseForm field. It writes
        /// straight into codeData while parsing, so a failure can leave codeData partly filled;
        /// LoadCode then discards it.
        /// </summary>
        private static Boolean LoadCodeFile(string fileName, ref HaspCodeDataStructure codeData)
        {
            Boolean answer = false;
            CodeFileByteStructure codeFileByte = new CodeFileByteStructure();
            Boolean err;
            Int16 wInt16 = 0;
            Byte[] wBytes = new byte[0];
            Byte[] wBytes2 = new byte[0];

            err = false;
            FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);
            BinaryReader br = new BinaryReader(fs);
            try
            {
                codeData.CodeFormat = br.ReadInt16();                           //フォーマット情報

                wInt16 = br.ReadInt16();
                codeFileByte.HaspFormatByte = new Byte[wInt16 + 1];              //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.UserIDByte = new Byte[wInt16 + 1];                  //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.UserNameByte = new Byte[wInt16 + 1];                //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.AppIDByte = new Byte[wInt16 + 1];                   //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.AppVerByte = new Byte[wInt16 + 1];                  //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.OptionIDs = new CodeFileOptionsByteStructure[wInt16 + 1];            //オプション商品固有IDカウント

                for (Int32 i = 1; i <= codeFileByte.OptionIDs.Length - 1; i++)
                {
                    wInt16 = br.ReadInt16();
                    codeFileByte.OptionIDs[i].OptionIDsByte = new Byte[wInt16 + 1];
                }

                wInt16 = br.ReadInt16();
                codeFileByte.ExpirationDateByte = new Byte[wInt16 + 1];          //長さマイナス１

                wInt16 = br.ReadInt16();
                codeFileByte.LastRunRevByte = new Byte[wInt16 + 1];              //長さマイナス１

                // Extra header entry for LicenseForm; its bytes follow LastRunRev in the body.
                wInt16 = br.ReadInt16();
                codeFileByte.LicenseFormByte = new Byte[wInt16 + 1];              //長さマイナス１

                wBytes = new Byte[fs.Length - fs.Position + 1 + 1];
                wBytes = br.ReadBytes(wBytes.Length - 1);
            }
            catch
            {
                err = true;
            }
            finally
            {
                br.Close();
                fs.Close();
            }

            if (!err)
            {
                if (codeData.CodeFormat == CodeFormat)    //ＣＧＦフォーマット
                {
                    wBytes2 = new Byte[(wBytes.Length - 1) / 2];
                    Int32 bCount = 0;
                    Int32 bCount1 = 0;
                    Int32 bCount2 = 0;
                    for (Int32 i = (wBytes.Length - 2); i >= 0; i += -1)          //wBytes.Length - 1 は ケツに埋め込んだバージョンなので除く
                    {
                        if (bCount2 == 0)
                        {
                            wBytes2[bCount1] = wBytes[i];
                            bCount1 += 1;
                        }
                        bCount2 += 1;
                        if (bCount2 == 2)
                        {
                            bCount2 = 0;
                        }
                    }

                    try
                    {
                        bCount = 0;
                        for (Int32 i = 0; i <= codeFileByte.HaspFormatByte.Length - 1; i++)
                        {
                            codeFileByte.HaspFormatByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.UserIDByte.Length - 1; i++)
                        {
                            codeFileByte.UserIDByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.UserNameByte.Length - 1; i++)
                        {
                            codeFileByte.UserNameByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.AppIDByte.Length - 1; i++)
                        {
                            codeFileByte.AppIDByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.AppVerByte.Length - 1; i++)
                        {
                            codeFileByte.AppVerByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 1; i <= codeFileByte.OptionIDs.Length - 1; i++)
                        {
                            for (Int32 j = 0; j <= codeFileByte.OptionIDs[i].OptionIDsByte.Length - 1; j++)
                            {
                                codeFileByte.OptionIDs[i].OptionIDsByte[j] = wBytes2[bCount];
                                bCount += 1;
                            }
                        }

                        for (Int32 i = 0; i <= codeFileByte.ExpirationDateByte.Length - 1; i++)
                        {
                            codeFileByte.ExpirationDateByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.LastRunRevByte.Length - 1; i++)
                        {
                            codeFileByte.LastRunRevByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }

                        for (Int32 i = 0; i <= codeFileByte.LicenseFormByte.Length - 1; i++)
                        {
                            codeFileByte.LicenseFormByte[i] = wBytes2[bCount];
                            bCount += 1;
                        }
                    }
                    catch
                    {
                        err = true;
                    }

                    if (!err)
                    {
                        try
                        {
                            codeData.HaspFormat = Int16.Parse(System.Text.Encoding.Default.GetString(codeFileByte.HaspFormatByte).Trim());
                            codeData.UserID = System.Text.Encoding.Default.GetString(codeFileByte.UserIDByte).Trim();
                            codeData.UserName = System.Text.Encoding.Default.GetString(codeFileByte.UserNameByte).Trim();
                            codeData.AppID = Int32.Parse(System.Text.Encoding.Default.GetString(codeFileByte.AppIDByte));
                            codeData.AppVer = Int16.Parse(System.Text.Encoding.Default.GetString(codeFileByte.AppVerByte));
                            codeData.OptionIDs = new int[codeFileByte.OptionIDs.Length];
                            for (Int32 i = 1; i <= codeFileByte.OptionIDs.Length - 1; i++)
                                codeData.OptionIDs[i] = Int32.Parse(System.Text.Encoding.Default.GetString(codeFileByte.OptionIDs[i].OptionIDsByte));
                            codeData.ExpirationDate = DateTime.Parse(System.Text.Encoding.Default.GetString(codeFileByte.ExpirationDateByte));
                            codeData.LastRunRev = Int16.Parse(System.Text.Encoding.Default.GetString(codeFileByte.LastRunRevByte));
                            // Parsed as Int16 and widened; 2 and 4 are the values IsTrialLicense
                            // and IsFullLicense recognise.
                            codeData.LicenseForm = Int16.Parse(System.Text.Encoding.Default.GetString(codeFileByte.LicenseFormByte));
                        }
                        catch
                        {
                            err = true;
                        }

                        if (!err)
                        {
                            // Parsing alone is not enough: the embedded HaspFormat must also equal
                            // 300.
                            if (codeData.HaspFormat == HaspFormat)
                            {
                                answer = true;
                            }
                        }
                    }
                }
            }

            return answer;
        }

        /// <summary>
        /// Example: appPath C:\App, ID 20300, version 3, revision 5 gives Name "&lt;appName&gt;
        /// Ver.3.05", Version 300 and code path C:\App\20300.code. Revision comes from
        /// appRunRevision, not appRevision, and is what gets saved as LR after a successful check.
        /// Calling this again resets the option tables and drops earlier registrations.
        /// </summary>
        internal static Boolean InitializeApp(Int64 appID, string appName, Int32 appVersion, Int32 appRevision, Int32 appRunRevision, Boolean appOption, string appPath)
        {
            Boolean answer = true;

            gApp.ID = appID;
            gApp.Name = appName + " Ver." + appVersion.ToString("0") + "." + appRevision.ToString("00");
            gApp.Version = appVersion * 100;
            gApp.Revision = appRunRevision;
            gApp.OptionExist = appOption;
            gApp.AppPath = appPath;

            gCodeFileName = appPath;
            // Adds the separator only when missing, so paths with or without a trailing backslash
            // give the same result.
            if (!gCodeFileName.EndsWith(@"\"))
            {
                gCodeFileName += @"\";
            }
            gCodeFileName = gCodeFileName + appID.ToString() + ".code";

            // One unused slot in each table, so index 1 is the first real entry.
            gOptionMaxIndex = 0;
            gOptions = new Int64[gOptionMaxIndex + 1];
            gAppOption = new appOptionStructure[1];
            return answer;
        }

        /// <summary>
        /// Returns false and changes nothing for an ID already registered. Registration only
        /// supplies names for HasOption's message; which options are licensed comes from the code
        /// file.
        /// </summary>
        internal static Boolean RegisterOption(Int64 appOptionID, string option_name)
        {
            Boolean answer = false;
            Boolean exist;

            exist = false;
            for (Int32 i = 1; i <= gAppOption.Length - 1; i++)
            {
                if (gAppOption[i].appOptionID == appOptionID)
                {
                    exist = true;
                    break;
                }
            }

            if (!exist)
            {
                // Grows the array by one slot per new option and writes it at the end.
                Array.Resize(ref gAppOption, gAppOption.Length + 1);
                gAppOption[gAppOption.Length - 1].appOptionID = appOptionID;
                gAppOption[gAppOption.Length - 1].appOptionName = option_name;
                answer = true;
            }

            return answer;
        }

        /// <summary>
        /// Reads the key, picks and loads the code file, matches them, records the run revision and
        /// publishes options, user name, expiry and license form. With quietMode true every failure
        /// returns false without a message box.
        /// </summary>
        internal static Boolean ValidateLicense(bool quietMode = false)
        {
            Boolean answer = false;
            Int16 errCode = 0;

            if (!LoginHasp(quietMode, ref errCode))
            {
                if (!quietMode)
                {
                    // errCode stays 0 when the login call returned 0 or an exception occurred, so
                    // no code number is shown.
                    if (errCode == 0)
                    {
                        MessageBox.Show("『" + gApp.Name + "』を起動するための適切な HASPプロテクト が見つかりません！！！", gApp.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        MessageBox.Show("HASPエラー: " + errCode.ToString() + "\r\n\r\n『" + gApp.Name + "』を起動するための適切な HASPプロテクト が見つかりません！！！", gApp.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            else
            {
                //ユーザーID指定のファイルが存在するかチェック
                if (System.IO.File.Exists(gCodeFileName + "." + gCurrentCodeData.UserID.Trim()))
                {
                    //ユーザーID指定ファイルが存在すればログインしたドングルのユーザーIDファイルを読み込む
                    gCodeFileName = gCodeFileName + "." + gCurrentCodeData.UserID.Trim();
                }

                // A per-user file wins: with user ID ABC123 on the key, 20300.code.ABC123 is
                // loaded instead of 20300.code when it exists.
                if (!LoadCode(gCodeFileName))
                {
                    if (!quietMode)
                    {
                        MessageBox.Show("『" + gApp.Name + "』を起動するための適切な CODEファイル が見つかりません！！！", gApp.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }

                }
                else
                {
                    // Per-user key under HKEY_CURRENT_USER named after the full application name
                    // with its version text, so each version keeps its own LR value.
                    var settingKey = @"Software\VB and VBA Program Settings\ソフトウェアセンター\" + gApp.Name;
                    var UserKey = Registry.CurrentUser.OpenSubKey(settingKey, true);
                    if (UserKey == null)
                    {
                        gCodeData.LastRunRev = 0;
                    }
                    else
                    {
                        // TryParse leaves LastRunRev at 0 when LR is not a number.
                        Int16.TryParse(UserKey.GetValue("LR", "0").ToString(), out gCodeData.LastRunRev);
                        UserKey.Close();
                    }

                    Boolean license;

                    license = false;

                    // All must hold: user ID and name equal after trimming, one application ID
                    // shared by file, key and InitializeApp, and the file's AppVer equal to
                    // version × 100. Example: InitializeApp version 3 needs AppVer 300.
                    if ((gCodeData.UserID.Trim() == gCurrentCodeData.UserID.Trim()) &&
                        (gCodeData.UserName.Trim() == gCurrentCodeData.UserName.Trim()) &&
                        (gCodeData.AppID == gCurrentCodeData.AppID) &&
                        (gApp.ID == gCodeData.AppID) &&
                        (gApp.ID == gCurrentCodeData.AppID) &&
                        (gApp.Version == gCodeData.AppVer))
                    {
                        license = true;
                    }

                    if (!license)
                    {
                        if (!quietMode)
                        {
                            MessageBox.Show("『" + gApp.Name + "』を起動するための適切な CODEファイル または HASPプロテクト が見つかりません！！！", gApp.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                    else
                    {
                        // Int16.Parse throws if the run revision exceeds 32767; CreateSubKey opens
                        // the key or creates it on the first successful run.
                        gCodeData.LastRunRev = Int16.Parse(gApp.Revision.ToString());
                        var UserSubKey = Registry.CurrentUser.CreateSubKey(settingKey);
                        UserSubKey.SetValue("LR", gCodeData.LastRunRev.ToString());
                        UserSubKey.Close();

                        // Mirrors the file's 1-based array: a file listing IDs 1 and 3 gives
                        // gOptions [0, 1, 3] and gOptionMaxIndex 2.
                        gOptionMaxIndex = gCodeData.OptionIDs.Length - 1;
                        gOptions = new Int64[gOptionMaxIndex + 1];
                        for (Int32 i = 1; i <= gOptionMaxIndex; i++)
                            gOptions[i] = gCodeData.OptionIDs[i];
                        gUserName = gCodeData.UserName.Trim();
                        gExpirationDate = gCodeData.ExpirationDate;
                        gLicenseForm = gCodeData.LicenseForm;

                        answer = true;
                    }
                }
            }

            return answer;
        }

        internal static Boolean IsLicenseAvailable(bool quietMode = false)
        {
            Boolean answer = true;
            return answer;
        }

        /// <summary>
        /// Scans from the top down to index 1; i ends at 0 only when nothing matched, which is what
        /// i &gt; 0 tests. Example: gOptions [0, 1, 3] and optID 3 stops at i = 2. Before a
        /// successful validation gOptionMaxIndex is 0, so every ID is reported missing.
        /// </summary>
        internal static Boolean HasOption(Int32 optID, Boolean errMsg = false)
        {
            Boolean answer = false;

            Int32 i;
            for (i = gOptionMaxIndex; i >= 1; i += -1)
            {
                if (gOptions[i] == optID)
                {
                    break;
                }
            }

            if (i > 0)
                answer = true;

            // A missing option shows its registered name, or generic text if the ID was never
            // registered; a found option shows nothing.
            if (errMsg)
            {
                if (!answer)
                {
                    string msg = string.Empty;
                    for (i = 1; i <= gAppOption.Length - 1; i++)
                    {
                        if (gAppOption[i].appOptionID == optID)
                        {
                            msg = gAppOption[i].appOptionName;
                            break;
                        }
                    }

                    if (msg == "")
                    {
                        MessageBox.Show("取得しているライセンスでは、このオプションはご利用できません！！！", gApp.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        MessageBox.Show("取得しているライセンスでは 『 " + msg + " 』 をご利用できません！！！", gApp.Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }

            return answer;
        }

        /// <summary>
        /// Null until ValidateLicense succeeds.
        /// </summary>
        internal static string GetUserName()
        {
            return gUserName;
        }

        /// <summary>
        /// DateTime.MinValue until ValidateLicense succeeds.
        /// </summary>
        internal static DateTime GetExpirationDate()
        {
            return gExpirationDate;
        }

        /// <summary>
        /// False before validation and for format-100 files, whose LicenseForm is 0.
        /// </summary>
        internal static Boolean IsTrialLicense()
        {
            if (gLicenseForm == LicenseFormTrial)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// A license form other than 2 or 4 makes both this and IsTrialLicense false.
        /// </summary>
        internal static Boolean IsFullLicense()
        {
            if (gLicenseForm == LicenseFormFull)
            {
                return true;
            }
            else
            {
                return false;
            }
        }
    }
}
