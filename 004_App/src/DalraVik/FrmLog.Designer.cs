using System.Windows.Forms;

namespace DalraVik;

public partial class FrmLog : Form
{
	private System.ComponentModel.IContainer components;

	private RichTextBox logTextBox;

	private Button closeButton;

	internal Button saveButton;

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
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmLog));
		this.logTextBox = new System.Windows.Forms.RichTextBox();
		this.closeButton = new System.Windows.Forms.Button();
		this.saveButton = new System.Windows.Forms.Button();
		base.SuspendLayout();
		this.logTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.logTextBox.BackColor = System.Drawing.SystemColors.Window;
		this.logTextBox.Location = new System.Drawing.Point(12, 12);
		this.logTextBox.Name = "logTextBox";
		this.logTextBox.ReadOnly = true;
		this.logTextBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth;
		this.logTextBox.Size = new System.Drawing.Size(765, 414);
		this.logTextBox.TabIndex = 1;
		this.logTextBox.Text = "";
		this.logTextBox.WordWrap = false;
		this.closeButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
		this.closeButton.Location = new System.Drawing.Point(699, 432);
		this.closeButton.Name = "closeButton";
		this.closeButton.Size = new System.Drawing.Size(75, 20);
		this.closeButton.TabIndex = 8;
		this.closeButton.Text = "&閉じる";
		this.closeButton.UseVisualStyleBackColor = true;
		this.closeButton.Click += new System.EventHandler(this.closeButton_Click);
		this.saveButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
		this.saveButton.Location = new System.Drawing.Point(618, 432);
		this.saveButton.Name = "saveButton";
		this.saveButton.Size = new System.Drawing.Size(75, 20);
		this.saveButton.TabIndex = 7;
		this.saveButton.Text = "&ﾌｧｲﾙ保存";
		this.saveButton.UseVisualStyleBackColor = true;
		this.saveButton.Click += new System.EventHandler(this.saveButton_Click);
		base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 12f);
		base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		base.ClientSize = new System.Drawing.Size(789, 464);
		base.Controls.Add(this.closeButton);
		base.Controls.Add(this.saveButton);
		base.Controls.Add(this.logTextBox);
		this.Font = new System.Drawing.Font("ﾒｲﾘｵ", 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
		base.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
		base.MinimizeBox = false;
		base.Name = "FrmLog";
		base.ShowInTaskbar = false;
		base.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = "ログ";
		base.Load += new System.EventHandler(this.FrmLog_Load);
		base.ResumeLayout(false);
	}
}
