/*
 * Gathers small shared helpers: exception logging, Windows Forms open and save dialogs that start
 * from a given path and return the chosen file through a ref argument, a quote-aware splitter for
 * one CSV line, GUID text, a generic swap, and read-outs of the executing assembly's attributes.
 * The class holds no state of its own; LogException writes into LogBuilder.entries only once that
 * list exists.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace App.Conversion
{
    /// <summary>
    /// 共通処理：例外の記録、ファイル選択ダイアログ、CSVの分解、アセンブリ情報
    /// </summary>
    internal static class CommonHelpers
    {
        /// <summary>
        /// 例外をログに残す。変換ログが始まっていればエラーとして加え、常にTraceへ書く。
        /// </summary>
        internal static void LogException(Exception e, string message)
        {
            // With no exception the message stands alone; an empty message gives just e.Message;
            // otherwise the two are joined by a space.
            string text = e == null ? message : (message == "" ? e.Message : message + " " + e.Message);
            // The null-conditional skips the entry when the conversion log has not started yet, so
            // logging that early does not throw.
            LogBuilder.entries?.Add(new LogBuilder.LogEntry(DalraVik.EnumLogType.エラー, text));
            // Trace receives the exception's full ToString text, stack trace included, after the
            // message.
            System.Diagnostics.Trace.WriteLine(e == null ? text : text + Environment.NewLine + e);
        }

        /// <summary>
        /// ファイルを開くダイアログ。pathがフォルダならそこから開く。OKならpathに選んだファイルを返す。
        /// </summary>
        internal static bool ShowOpenFileDialog(Form owner, ref string path, string filter, string extension, string title, bool multiselect)
        {
            using (var dialog = new OpenFileDialog { Title = title, Filter = BuildFilter(filter, extension), Multiselect = multiselect })
            {
                SetInitialPath(dialog, path);
                if (dialog.ShowDialog(owner) != DialogResult.OK)
                {
                    return false;
                }
                // With multiselect on, FileName holds only the first selected file, so only that
                // one comes back through path.
                path = dialog.FileName;
                return true;
            }
        }

        /// <summary>
        /// 名前を付けて保存ダイアログ。OKならfileNameに保存先を返す。
        /// </summary>
        internal static bool ShowSaveFileDialog(Form owner, ref string fileName, string filter, string extension, string title)
        {
            using (var dialog = new SaveFileDialog { Title = title, Filter = BuildFilter(filter, extension), DefaultExt = extension, OverwritePrompt = true })
            {
                SetInitialPath(dialog, fileName);
                if (dialog.ShowDialog(owner) != DialogResult.OK)
                {
                    return false;
                }
                fileName = dialog.FileName;
                return true;
            }
        }

        /// <summary>
        /// For example, filter "CSV" and extension ".csv" give "CSV(*.csv)|*.csv"; the extension is
        /// expected to carry its dot.
        /// </summary>
        private static string BuildFilter(string filter, string extension) => $"{filter}(*{extension})|*{extension}";

        private static void SetInitialPath(FileDialog dialog, string path)
        {
            if (string.IsNullOrEmpty(path))
            {
                return;
            }
            // A folder only sets the start directory; any other path is split so that its file
            // name is preselected in its folder.
            if (Directory.Exists(path))
            {
                dialog.InitialDirectory = path;
                return;
            }
            dialog.InitialDirectory = Path.GetDirectoryName(path);
            dialog.FileName = Path.GetFileName(path);
        }

        /// <summary>
        /// CSVの1行を項目に分ける。""で囲んだ項目の中のカンマと""（"の意味）はそのまま残す。
        /// </summary>
        internal static string[] ParseCsvFields(string line)
        {
            var fields = new List<string>();
            var field = new StringBuilder();
            bool quoted = false;
            // Traced example: a,"b,""c""",d gives three fields: a, then b,"c" (the comma kept,
            // each doubled quote reduced to one), then d.
            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (quoted)
                {
                    if (c != '"')
                        field.Append(c);
                    else if (i + 1 < line.Length && line[i + 1] == '"')
                        field.Append(line[++i]);
                    else
                        quoted = false;
                }
                else if (c == '"')
                    quoted = true;
                else if (c == ',')
                {
                    fields.Add(field.ToString());
                    field.Clear();
                }
                else
                    field.Append(c);
            }
            // The last field is always added, so an empty line gives one empty field and a
            // trailing comma gives a trailing empty field.
            fields.Add(field.ToString());
            return fields.ToArray();
        }

        internal static string NewGuidString(string prefix) => prefix + Guid.NewGuid().ToString();

        internal static void SwapValues<T>(ref T left, ref T right)
        {
            T tmp = left;
            left = right;
            right = tmp;
        }

        private static Assembly Own => Assembly.GetExecutingAssembly();

        /// <summary>
        /// Without a title attribute, the assembly file's name without extension is used.
        /// </summary>
        internal static string AssemblyTitle => Own.GetCustomAttribute<AssemblyTitleAttribute>()?.Title ?? Path.GetFileNameWithoutExtension(Own.Location);

        internal static string AssemblyProduct => Own.GetCustomAttribute<AssemblyProductAttribute>()?.Product ?? "";

        internal static string AssemblyVersion => Own.GetName().Version.ToString();

        internal static string AssemblyCopyright => Own.GetCustomAttribute<AssemblyCopyrightAttribute>()?.Copyright ?? "";
    }
}
