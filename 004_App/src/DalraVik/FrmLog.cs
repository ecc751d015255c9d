/*
 * Log window: on load it fills a read-only text box with LogBuilder.BuildLogText for the log kind
 * and transfer type given to the constructor, and the save button writes that text to a file the
 * user picks.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using App.Conversion;

namespace DalraVik;

public partial class FrmLog : Form
{
	private readonly EnumLog log;

	private readonly EnumTransType enumTransType;

	public FrmLog(EnumLog log, EnumTransType enumTransType)
	{
		InitializeComponent();
		this.log = log;
		this.enumTransType = enumTransType;
		Icon = ClsMain.AppIcon;
	}

	private void FrmLog_Load(object sender, EventArgs e)
	{
		logTextBox.Text = LogBuilder.BuildLogText(log, enumTransType);
	}

	private void saveButton_Click(object sender, EventArgs e)
	{
		string fileName = "";
		try
		{
			if (CommonHelpers.ShowSaveFileDialog(this, ref fileName, "ログファイル", ".txt", "ログ"))
			{
				// The text is written as Shift_JIS, and dialog or write errors are logged rather
				// than shown.
				File.WriteAllText(fileName, logTextBox.Text, Encoding.GetEncoding("shift_jis"));
			}
		}
		catch (Exception ex)
		{
			CommonHelpers.LogException(ex, "");
		}
	}

	private void closeButton_Click(object sender, EventArgs e)
	{
		Close();
	}
}
