using System;
using System.Windows.Forms;

namespace DalraVik;

public partial class FrmProgressBar : Form
{
	public FrmProgressBar()
	{
		InitializeComponent();
	}

	/// <summary>
	/// maxValue of zero or less switches the bar to marquee style, since there is no known total to
	/// count against.
	/// </summary>
	public FrmProgressBar(string caption, string msg, int maxValue, string msg2 = "", string msg3 = "")
	{
		InitializeComponent();
		Text = caption;
		if (0 < maxValue)
		{
			progressBar.Maximum = maxValue;
			progressBar.Minimum = 0;
			progressBar.Step = 1;
		}
		else
		{
			progressBar.Style = ProgressBarStyle.Marquee;
			progressBar.MarqueeAnimationSpeed = 10;
		}
		labelMessage.Text = msg;
		labelDetail.Text = msg2;
		labelStatus.Text = msg3;
		base.Owner = base.MdiParent;
	}

	internal void AdvanceProgress(int stepValue, string msg, string msg2 = "", string msg3 = "")
	{
		// Setting the value one past the target and then back makes the bar draw the new position
		// at once instead of animating toward it.
		if (progressBar.Value < stepValue)
		{
			if (stepValue < progressBar.Maximum)
			{
				progressBar.Value = stepValue + 1;
				progressBar.Value = stepValue;
			}
			else
			{
				// At the maximum there is no room for the value one past, so the maximum is raised
				// by one for the jump and then restored.
				progressBar.Maximum++;
				progressBar.Value = stepValue + 1;
				progressBar.Value = stepValue;
				progressBar.Maximum--;
			}
		}
		else
		{
			progressBar.Value = stepValue;
		}
		labelMessage.Text = msg;
		labelDetail.Text = msg2;
		labelStatus.Text = msg3;
		Refresh();
	}

	/// <summary>
	/// DoEvents lets the form repaint while the caller keeps the UI thread busy with long work.
	/// </summary>
	internal void SetStatus(string msg2)
	{
		labelStatus.Text = msg2;
		Refresh();
		Application.DoEvents();
	}

	private void frmProgress_Load(object sender, EventArgs e)
	{
	}
}
