using System.Windows.Forms;

namespace DalraVik;

public partial class FrmLog : Form
{
	private System.ComponentModel.IContainer components;

	private RichTextBox RichTextBox1;

	private Button Button2;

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
		this.RichTextBox1 = new System.Windows.Forms.RichTextBox();
		this.Button2 = new System.Windows.Forms.Button();
		this.saveButton = new System.Windows.Forms.Button();
		base.SuspendLayout();
		this.RichTextBox1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
		this.RichTextBox1.BackColor = System.Drawing.SystemColors.Window;
		this.RichTextBox1.Location = new System.Drawing.Point(12, 12);
		this.RichTextBox1.Name = "RichTextBox1";
		this.RichTextBox1.ReadOnly = true;
		this.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth;
		this.RichTextBox1.Size = new System.Drawing.Size(765, 414);
		this.RichTextBox1.TabIndex = 1;
		this.RichTextBox1.Text = "";
		this.RichTextBox1.WordWrap = false;
		this.Button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
		this.Button2.Location = new System.Drawing.Point(699, 432);
		this.Button2.Name = "Button2";
		this.Button2.Size = new System.Drawing.Size(75, 20);
		this.Button2.TabIndex = 8;
		this.Button2.Text = "&閉じる";
		this.Button2.UseVisualStyleBackColor = true;
		this.Button2.Click += new System.EventHandler(this.Button2_Click);
		this.saveButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
		this.saveButton.Location = new System.Drawing.Point(618, 432);
		this.saveButton.Name = "saveButton";
		this.saveButton.Size = new System.Drawing.Size(75, 20);
		this.saveButton.TabIndex = 7;
		this.saveButton.Text = "&ﾌｧｲﾙ保存";
		this.saveButton.UseVisualStyleBackColor = true;
		this.saveButton.Click += new System.EventHandler(this.Button1_Click);
		base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 12f);
		base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		base.ClientSize = new System.Drawing.Size(789, 464);
		base.Controls.Add(this.Button2);
		base.Controls.Add(this.saveButton);
		base.Controls.Add(this.RichTextBox1);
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
