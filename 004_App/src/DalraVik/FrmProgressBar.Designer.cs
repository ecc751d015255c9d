using System.Windows.Forms;

namespace DalraVik;

public partial class FrmProgressBar : Form
{
	private System.ComponentModel.IContainer components;

	internal Label labelStatus;

	internal Label labelMessage;

	internal Label labelDetail;

	internal ProgressBar progressBar;

	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	private void InitializeComponent()
	{
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmProgressBar));
		this.labelMessage = new System.Windows.Forms.Label();
		this.labelDetail = new System.Windows.Forms.Label();
		this.progressBar = new System.Windows.Forms.ProgressBar();
		this.labelStatus = new System.Windows.Forms.Label();
		base.SuspendLayout();
		this.labelMessage.AutoSize = true;
		this.labelMessage.Location = new System.Drawing.Point(12, 9);
		this.labelMessage.Name = "labelMessage";
		this.labelMessage.Size = new System.Drawing.Size(35, 12);
		this.labelMessage.TabIndex = 0;
		this.labelMessage.Text = "ﾊﾞｰの横に表示する文言";
		this.labelDetail.AutoSize = true;
		this.labelDetail.Location = new System.Drawing.Point(237, 9);
		this.labelDetail.Name = "labelDetail";
		this.labelDetail.Size = new System.Drawing.Size(35, 12);
		this.labelDetail.TabIndex = 1;
		this.labelDetail.Text = "ﾊﾞｰの下に表示する文言";
		this.progressBar.Location = new System.Drawing.Point(10, 24);
		this.progressBar.Name = "progressBar";
		this.progressBar.Size = new System.Drawing.Size(496, 23);
		this.progressBar.TabIndex = 2;
		this.labelStatus.Location = new System.Drawing.Point(343, 9);
		this.labelStatus.Name = "labelStatus";
		this.labelStatus.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
		this.labelStatus.Size = new System.Drawing.Size(165, 12);
		this.labelStatus.TabIndex = 3;
		this.labelStatus.Text = "labelStatus";
		this.labelStatus.TextAlign = System.Drawing.ContentAlignment.TopRight;
		base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 12f);
		base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		base.ClientSize = new System.Drawing.Size(514, 56);
		base.ControlBox = false;
		base.Controls.Add(this.labelStatus);
		base.Controls.Add(this.progressBar);
		base.Controls.Add(this.labelDetail);
		base.Controls.Add(this.labelMessage);
		this.Font = new System.Drawing.Font("ﾒｲﾘｵ", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		base.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		base.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
		base.MaximizeBox = false;
		base.MinimizeBox = false;
		base.Name = "FrmProgressBar";
		base.ShowIcon = false;
		base.ShowInTaskbar = false;
		base.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
		this.Text = "FrmProgressBar";
		base.Load += new System.EventHandler(this.frmProgress_Load);
		base.ResumeLayout(false);
		base.PerformLayout();
	}
}
