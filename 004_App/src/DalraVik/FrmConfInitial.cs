/*
 * A settings dialog whose event handlers each pass the form itself to a static ConfigFormHandler
 * method, so the decisions live there and the form only picks which method to call. On load the
 * level inputs start disabled and the saved offset and difference options are filled in. The
 * job-file button checks the level count and the dependent boxes only after validation succeeds.
 * OK takes the difference path only when AppState.CurrentTransType is 差分変換.
 */
using System;
using System.Windows.Forms;
using App.Conversion;

namespace DalraVik;

/// <summary>
/// The import settings dialog of the initial and the difference conversion; ConfigFormHandler
/// holds its handlers.
/// </summary>
public partial class FrmConfInitial : Form
{
	public FrmConfInitial()
	{
		InitializeComponent();
		Text = ClsMain.SystemName;
		ConfigFormHandler.EnableEscapeToClose(this);
	}

	private void FrmConfInitial_Load(object sender, EventArgs e)
	{
		ConfigFormHandler.SetLevelInputsEnabled(this, false);
		ConfigFormHandler.LoadOffsetFromSettings(this);
		ConfigFormHandler.LoadDifferenceOptions(this);
	}

	private void BtnJobFile_Click(object sender, EventArgs e)
	{
		// When validation fails, the level count and dependent check states are left as they were.
		if (ConfigFormHandler.ValidateAndInitialize(this))
		{
			ConfigFormHandler.CheckLevelCount(this);
			ConfigFormHandler.UpdateDependentCheckStates(this);
		}
	}

	private void BtnSelectAll_Click(object sender, EventArgs e)
	{
		ConfigFormHandler.SetAllCheckBoxes(this, true);
	}

	private void BtnClearAll_Click(object sender, EventArgs e)
	{
		ConfigFormHandler.SetAllCheckBoxes(this, false);
	}

	private void DependentCheck_Changed(object sender, EventArgs e)
	{
		ConfigFormHandler.UpdateDependentCheckStates(this);
	}

	private void BtnOk_Click(object sender, EventArgs e)
	{
		if (AppState.CurrentTransType == EnumTransType.差分変換)
		{
			ConfigFormHandler.ConfirmDifferenceAndClose(this);
		}
		else
		{
			ConfigFormHandler.ConfirmAndClose(this);
		}
	}

	private void BtnCancel_Click(object sender, EventArgs e)
	{
		ConfigFormHandler.Noop();
	}
}
