/*
 * Progress dialog whose bar counts from 0 to a given maximum, or runs as a marquee when no
 * positive maximum is given. AdvanceProgress moves the bar and replaces all three labels, while
 * SetStatus changes only the status label.
 */
using System;
using System.Windows.Forms;

namespace DalraVik;

public partial class FrmProgressBar : Form
{
	public FrmProgressBar()
	{
		InitializeComponent();
	}

	public FrmProgressBar(string caption, string message, int maxValue, string detail = "", string status = "")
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
		labelMessage.Text = message;
		labelDetail.Text = detail;
		labelStatus.Text = status;
		base.Owner = base.MdiParent;
	}

	internal void AdvanceProgress(int stepValue, string message, string detail = "", string status = "")
	{
		if (progressBar.Value < stepValue)
		{
			if (stepValue < progressBar.Maximum)
			{
				// Overshooting by one and stepping back makes the bar draw the new value at once
				// instead of animating toward it.
				progressBar.Value = stepValue + 1;
				progressBar.Value = stepValue;
			}
			else
			{
				// At the maximum the limit is raised by one for the overshoot and then restored;
				// with Maximum 10 and step 10: Maximum 11, Value 11, Value 10, Maximum 10.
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
		labelMessage.Text = message;
		labelDetail.Text = detail;
		labelStatus.Text = status;
		Refresh();
	}

	internal void SetStatus(string status)
	{
		labelStatus.Text = status;
		Refresh();
		Application.DoEvents();
	}

	private void frmProgress_Load(object sender, EventArgs e)
	{
	}
}
