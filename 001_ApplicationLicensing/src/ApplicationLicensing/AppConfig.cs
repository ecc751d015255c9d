/*
 * Holds the launched application's fixed identity, its option catalogue and the exit-code bit
 * layout, and converts a small integer to and from a TripleDES-encrypted Base64 token.
 * EncryptHexCode turns a number into four hex digits and encrypts them. DecryptToFlags reverses
 * that, moves the number into the upper 16 bits and ORs option-permission bits into the lower
 * ones, so one exit code carries both. Both methods build their key and IV from the same two
 * constants, and neither catches anything, so bad Base64, a wrong key or non-hex text reaches the
 * caller as an exception.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using ClientDll;

namespace ApplicationLicensing
{
    internal class AppConfig
    {
        //OptionItems を編集した場合、enum EnumOptionを修正してください

        //オプション一覧
        internal static List<(int, string)> OptionItems = new List<(int, string)>
            {
                (1,"VALDANIA 差分インポート"),
                (2,"Revit ⇒ SIRBIM差分エクスポート"),
                (3,"清水建設仕様")

            };
        //アプリケーションID

        internal const Int64 AppId = 20300;

        //アプリケーション名称

        internal const string AppTitle = "SIRBIM連携 for Revit";

        //暗号の共通Key

        private const string CipherKey = "KEY_PLACEHOLDER_24_BYTES";
        /// <summary>
        /// TripleDES accepts only a 16- or 24-byte key and an 8-byte IV, so the UTF-8 byte lengths
        /// of these two strings must stay at those sizes or CreateEncryptor and CreateDecryptor
        /// throw.
        /// </summary>
        private const string CipherIV = "IV_PLACE";
        //起動オプションの列挙型

        internal enum EnumOption
        {
            差分インポート = 0, //差分インポート
            差分エクスポート = 1, //差分エクスポート
            清水建設仕様 = 2,
        }

        //プログラム終了コードのフラグ
        internal const Int32 FlagBase = 1;
        /// <summary>
        /// Bit 0 marks a completed run; these three are the same values DecryptToFlags ORs in for
        /// the first, second and third option.
        /// </summary>
        internal const Int32 FlagFirst = 2;
        internal const Int32 FlagSecond = 4;
        internal const Int32 FlagThird = 8;


        /// <summary>
        /// Example: 255 becomes "00FF"; those four UTF-8 bytes are encrypted in the provider's
        /// default CBC mode with PKCS7 padding and returned as Base64. Values above 0xFFFF give
        /// more than four digits, and negatives give eight.
        /// </summary>
        internal static string EncryptHexCode(Int32 q)
        {
            //数値を4ケタ16進数にして文字列に変換する
            string r = q.ToString("X4");

            //文字列のバイトを取る
            byte[] rb = Encoding.UTF8.GetBytes(r);

            //ペア鍵(Key)をセットする
            byte[] _key = Encoding.UTF8.GetBytes(CipherKey);

            //初期化ベクトルをセットする
            byte[] _iv = Encoding.UTF8.GetBytes(CipherIV);

            //暗号化オブジェクトを生成する
            System.Security.Cryptography.TripleDESCryptoServiceProvider des = new System.Security.Cryptography.TripleDESCryptoServiceProvider();

            //メモリストリームを作る
            System.IO.MemoryStream ms = new System.IO.MemoryStream();

            //暗号化ストリームを作る
            System.Security.Cryptography.CryptoStream encStream = new System.Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(_key, _iv), System.Security.Cryptography.CryptoStreamMode.Write);

            //データを書き込む
            encStream.Write(rb, 0, rb.Length);

            //暗号化の終了処理する
            encStream.Close();

            //暗号化バッファを取得する
            byte[] encBytes = ms.ToArray();

            //メモリストリームを閉じる
            ms.Close();

            //Base64変換後に戻す
            return Convert.ToBase64String(encBytes);

        }

        /*
         * 暗号化されたコードを復号し、各オプションの許可フラグを付けて
         * プログラム終了コードを作る
         * */
        internal static Int32 DecryptToFlags(String opt, Int32 Import, Int32 Export, Int32 Revit)
        {

            //暗号化文字列のバイトを取る
            byte[] wkByte = Convert.FromBase64String(opt);

            //ディクリプトキー(Key)をセットする
            byte[] key2 = Encoding.UTF8.GetBytes(CipherKey);

            //ディクリプト初期化ベクトルをセットする
            byte[] iv2 = Encoding.UTF8.GetBytes(CipherIV);

            //ディクリプトオブジェクトを生成する
            System.Security.Cryptography.TripleDESCryptoServiceProvider des2 = new System.Security.Cryptography.TripleDESCryptoServiceProvider();

            //メモリストリームを作る
            System.IO.MemoryStream ms = new System.IO.MemoryStream();

            //復号ストリームを作る
            System.Security.Cryptography.CryptoStream encStream = new System.Security.Cryptography.CryptoStream(ms, des2.CreateDecryptor(key2, iv2), System.Security.Cryptography.CryptoStreamMode.Write);

            //データを書き込む
            encStream.Write(wkByte, 0, wkByte.Length);

            //復号の終了処理する
            encStream.Close();

            //復号バッファを取得する
            byte[] encBytes = ms.ToArray();

            //メモリストリームを閉じる
            ms.Close();

            //文字列に変換する
            string wk2 = Encoding.UTF8.GetString(encBytes);

            //16進数文字列を数値に変換する
            Int32 answer = Convert.ToInt32(wk2, 16);

            //上位16ビットに照合用コードを格納する
            answer <<= 16;

            //各オプションの許可フラグ
            if (Import == 1) answer |= 2;   //Import n[0].Item1
            // Only the value 1 sets a bit, and the launcher passes 2 for an unlicensed option.
            // Example: "1A2B" becomes 0x1A2B0000, and Import = 1 with Revit = 1 gives 0x1A2B000A.
            // Only the low 16 bits of the decoded number survive the shift, and values from 0x8000
            // up make the result negative.
            if (Export == 1) answer |= 4;   //Export n[1].Item1
            if (Revit == 1) answer |= 8;    //Revit n[2].Item1

            //プログラム終了コードを返す
            return Convert.ToInt32(answer);

        }
    }
}
