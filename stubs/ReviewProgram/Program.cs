// Stand-in for SBIM-変換.exe, the outside review program that the add-in's export
// (App.Conversion.DiffExporter.OpenInConverter) starts on the job file it wrote:
//   SBIM-変換.exe "<file>" 差分更新
// The real program is not available here. This one shows the file it was given (path, size, time,
// and the mode argument) and lets the user accept or decline it: exit code 1 = accepted, which is
// what the export reads to apply the difference back; 0 = declined or closed.
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace ReviewProgram
{
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            string path = args.Length > 0 ? args[0] : "";
            string mode = args.Length > 1 ? args[1] : "";
            Application.EnableVisualStyles();
            using (var form = new ReviewForm(path, mode))
                return form.ShowDialog() == DialogResult.OK ? 1 : 0;
        }
    }

    internal class ReviewForm : Form
    {
        internal ReviewForm(string path, string mode)
        {
            var file = new FileInfo(path == "" ? "." : path);
            bool exists = path != "" && file.Exists;
            Text = "SBIM-変換 " + mode;
            ClientSize = new Size(520, 150);
            var info = new TextBox
            {
                Multiline = true,
                ReadOnly = true,
                Dock = DockStyle.Top,
                Height = 100,
                Text = "ファイル: " + path + Environment.NewLine
                    + (exists ? "サイズ: " + file.Length + " bytes" + Environment.NewLine + "更新日時: " + file.LastWriteTime
                              : "ファイルが見つかりません"),
            };
            var accept = new Button { Text = "承認", DialogResult = DialogResult.OK, Enabled = exists, Location = new Point(330, 112), Size = new Size(85, 28) };
            var decline = new Button { Text = "却下", DialogResult = DialogResult.Cancel, Location = new Point(425, 112), Size = new Size(85, 28) };
            Controls.AddRange(new Control[] { info, accept, decline });
            AcceptButton = accept;
            CancelButton = decline;
        }
    }
}
