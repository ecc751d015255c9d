/*
 * Supplies the application's system names and icon, and keeps one shared settings object in
 * Conf.Current that is read from and written to an XML file in UTF-8 without a byte-order mark.
 * Load always replaces Current with a fresh default object first and then overlays whatever the
 * file holds, so callers get usable settings even when the file is missing or broken, and Save
 * writes Current back whole. The settings carry window records keyed by form Name, each with
 * position, size, state and name/value parameters.
 */
using App.Conversion;
using App.Project;
using AxisMaker;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace DalraVik
{
    #region ClsMain
    /// <summary>
    /// メインクラス
    /// </summary>
    public class ClsMain
    {
        #region 定数
        /// <summary>
        /// UIシステム部品を共通化する際に使用
        /// </summary>
        internal const int SystemYear = 2025;    // UIバージョン

        /// <summary>
        /// システム名
        /// </summary>
        internal static string SystemName
        {
            // Recomputed on every read from ModelViewer.ElevationLabel, a looked-up text and
            // SystemYear; DataFolderManager uses it as the data folder name and ClsDataConf takes
            // it as its default SystemName.
            get { return ModelViewer.ElevationLabel + StringTable.LookupText080() + SystemYear; }
        }

        /// <summary>
        /// システム名[サムネイルの共通メニュー用]
        /// </summary>
        internal static string SystemName2
        {
            get { return ModelViewer.ElevationLabel + StringTable.LookupText079(); }
        }
        #endregion

        #region アイコン
        /// <summary>
        /// アイコン
        /// </summary>
        internal static System.Drawing.Icon AppIcon;
        #endregion

        /// <summary>
        /// 設定ファイルクラス
        /// </summary>
        public static class Conf
        {
            /// <summary>
            /// 設定ファイルデータ
            /// </summary>
            internal static ClsDataConf Current;

            /// <summary>
            /// 設定ファイル名称
            /// </summary>
            private static string ConfPath
            {
                // Folder and file name are joined by plain concatenation, with no separator
                // inserted between them.
                get { return MappingTable.Folder_MappingTable + StringTable.ConfFileNameText(); }
            }

            /// <summary>
            /// 設定ファイル保存
            /// </summary>
            /// <returns></returns>
            internal static bool Save()
            {
                // flag stays true unless opening or serializing throws; the exception is logged
                // and swallowed, so the return value is the caller's only failure signal.
                bool flag = true;
                try
                {
                    System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(typeof(ClsDataConf));

                    // false overwrites any existing file instead of appending; UTF8Encoding(false)
                    // writes no byte-order mark, the same encoding Load reads with.
                    using (StreamWriter sw = new StreamWriter(ConfPath, false, new UTF8Encoding(false)))
                    {
                        serializer.Serialize(sw, Current);

                        sw.Close();
                    }
                }
                catch (Exception e)
                {
                    flag = false;
                    CommonHelpers.LogException(e, "");
                }

                return flag;
            }

            /// <summary>
            /// 設定ファイル読込
            /// </summary>
            /// <returns></returns>
            internal static bool Load()
            {
                bool flag = true;
                // Current is reset before the file check, so a missing file yields defaults and
                // true, while an unreadable file yields defaults and false.
                Current = new ClsDataConf();

                if (!File.Exists(ConfPath)) return true;
                try
                {
                    using (StreamReader sr = new StreamReader(ConfPath, new UTF8Encoding(false)))
                    {
                        System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(typeof(ClsDataConf));

                        // If Deserialize throws, this assignment never happens and Current keeps
                        // the defaults set above; unlike Save, that exception is not logged.
                        Current = (ClsDataConf)serializer.Deserialize(sr);

                        sr.Close();
                    }
                }
                catch (Exception)
                {
                    flag = false;
                    //設定ファイルが読み込めなかった場合はデフォルト値とする
                }

                return flag;
            }

        }

        /// <summary>
        /// 設定ファイルクラス
        /// </summary>
        [Serializable()]
        public class ClsDataConf
        {
            public int Version = 1;

            /// <summary>
            /// Set from ClsMain.SystemName when the object is built; Load then replaces it with the
            /// stored text, so it can differ from the current SystemName.
            /// </summary>
            public string SystemName = ClsMain.SystemName;            // システム名称＋Revitバジョン

            public string SbDataFolder;             // フォルダパス

            /// <summary>
            /// ウィンドウの位置などの情報
            /// </summary>
            public List<ClsFormStyle> FormStyles;

            /// <summary>
            /// コンストラクタ
            /// </summary>
            public ClsDataConf()
            {
                // XmlSerializer calls this parameterless constructor before filling fields, so
                // this Documents-folder default stays only when the file has no SbDataFolder
                // element.
                SbDataFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) + StringTable.PathSeparatorText();

                FormStyles = new List<ClsFormStyle>();
            }

            /// <summary>
            /// ウィンドウの情報を探す
            /// </summary>
            /// <param name="f"></param>
            /// <returns></returns>
            public ClsFormStyle GetFormStyle(Form f)
            {
                // Matches by form Name and returns null when no record exists, so callers must
                // handle a window seen for the first time.
                return this.FormStyles.Find(a => a.Name == f.Name);
            }

            /// <summary>
            /// ウィンドウの情報を保存する、無ければ追加
            /// </summary>
            /// <param name="style"></param>
            public void SetFormStyle(ClsFormStyle style)
            {
                int n = this.FormStyles.FindIndex(a => a.Name == style.Name);

                // A new style is stored as the very instance passed in, while an existing entry is
                // replaced by a clone, so later edits to the caller's object reach the list only
                // in the add case.
                if (n == -1)
                {
                    this.FormStyles.Add(style);
                }
                else
                {
                    this.FormStyles[n] = style.Clone();
                }
            }

            /// <summary>
            /// ウィンドウの情報
            /// </summary>
            [Serializable()]
            public class ClsFormStyle
            {
                /// <summary>
                /// 名前
                /// </summary>
                public string Name;
                /// <summary>
                /// 状態
                /// </summary>
                public FormWindowState State;
                /// <summary>
                /// 座標
                /// </summary>
                public int Left;
                /// <summary>
                /// 座標
                /// </summary>
                public int Top;
                /// <summary>
                /// 幅
                /// </summary>
                public int Width;
                /// <summary>
                /// 高さ
                /// </summary>
                public int Height;


                /// <summary>
                /// 保存するパラメーター
                /// </summary>
                public List<ClsFormParam> FormParamList;

                /// <summary>
                /// Used by XmlSerializer and by Clone; Name stays null and all coordinates stay 0.
                /// </summary>
                public ClsFormStyle()
                {
                    this.State = FormWindowState.Normal;

                    this.FormParamList = new List<ClsFormParam>();
                }

                /// <summary>
                /// Snapshots the form's name, window state and bounds at call time; the parameter
                /// list starts empty.
                /// </summary>
                public ClsFormStyle(Form f)
                {
                    this.Name = f.Name;
                    this.State = f.WindowState;
                    this.Left = f.Left;
                    this.Top = f.Top;
                    this.Width = f.Width;
                    this.Height = f.Height;

                    this.FormParamList = new List<ClsFormParam>();
                }


                /// <summary>
                /// Updates the first parameter with a matching name or appends a new one, so names
                /// stay unique as long as entries are added only here.
                /// </summary>
                public void SetFormParamList(string name, string value)
                {
                    ClsFormParam ele = this.FormParamList.Find(a => a.Name == name);
                    if (ele == null)
                    {
                        this.FormParamList.Add(new ClsFormParam(name, value));
                    }
                    else
                    {
                        ele.Value = value;
                    }
                }


                public ClsFormStyle Clone()
                {
                    // ToList copies the list but not its ClsFormParam items, so clone and source
                    // share parameter objects and a Value change through one is seen by the other.
                    return new ClsFormStyle()
                    {
                        Name = Name,
                        State = State,
                        Left = Left,
                        Top = Top,
                        Width = Width,
                        Height = Height,
                        FormParamList = this.FormParamList.ToList()
                    };
                }

                /// <summary>
                /// ウインドウ位置の確認（常に有効とする）
                /// </summary>
                public bool CheckPositionDesktopArea()
                {
                    // Returns true whatever the stored coordinates are, so saved positions are
                    // never rejected as off-screen.
                    return true;
                }

                /// <summary>
                /// One name/value pair; the empty constructor lets XmlSerializer create it.
                /// </summary>
                [Serializable()]
                public class ClsFormParam
                {
                    public string Name;
                    public string Value;


                    public ClsFormParam()
                    {

                    }

                    public ClsFormParam(string name, string value)
                    {
                        this.Name = name;
                        this.Value = value;
                    }
                }
            }


        }

    }
    #endregion

}
