using System;
using System.Windows.Forms;
using App.Conversion;

namespace DalraVik
{
	public class FrmAbout : Form
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Button okButton;
		private System.Windows.Forms.Label productNameLabel;
		private System.Windows.Forms.Label copyrightLabel;
		private System.Windows.Forms.Label versionLabel;
		private System.Windows.Forms.Label supportLabel;
		private System.Windows.Forms.Label detailLabel1;
		private System.Windows.Forms.Label detailLabel2;
		private System.Windows.Forms.TextBox detailTextBox;
		private System.Windows.Forms.LinkLabel detailLinkLabel;
		internal System.Windows.Forms.PictureBox logoPictureBox;
		internal System.Windows.Forms.PictureBox altLogoPictureBox;
		internal System.Windows.Forms.PictureBox altLogoPictureBox2;

		public FrmAbout()
		{
			InitializeComponent();
		}

		private void FrmAbout_Load(object sender, EventArgs e)
		{
			// Overwrites the title set in InitializeComponent, which runs first from the
			// constructor.
			this.Text = CommonHelpers.AssemblyTitle + StringTable.ReadTextAt4284Length16();
			productNameLabel.Text = CommonHelpers.AssemblyProduct;
			versionLabel.Text = StringTable.ReadTextAt4202Length8() + CommonHelpers.AssemblyVersion;
			copyrightLabel.Text = CommonHelpers.AssemblyCopyright;
			// All three picture boxes sit at (12,12) with the same size, so only one may be
			// visible.
			logoPictureBox.Visible = true;
			altLogoPictureBox.Visible = false;
			altLogoPictureBox2.Visible = false;
		}

		private void okButton_Click(object sender, EventArgs e)
		{
			base.Close();
		}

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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmAbout));
			okButton = new System.Windows.Forms.Button();
			productNameLabel = new System.Windows.Forms.Label();
			copyrightLabel = new System.Windows.Forms.Label();
			versionLabel = new System.Windows.Forms.Label();
			logoPictureBox = new System.Windows.Forms.PictureBox();
			supportLabel = new System.Windows.Forms.Label();
			detailLabel1 = new System.Windows.Forms.Label();
			detailLabel2 = new System.Windows.Forms.Label();
			detailTextBox = new System.Windows.Forms.TextBox();
			detailLinkLabel = new System.Windows.Forms.LinkLabel();
			altLogoPictureBox = new System.Windows.Forms.PictureBox();
			altLogoPictureBox2 = new System.Windows.Forms.PictureBox();
			((System.ComponentModel.ISupportInitialize)logoPictureBox).BeginInit();
			((System.ComponentModel.ISupportInitialize)altLogoPictureBox).BeginInit();
			((System.ComponentModel.ISupportInitialize)altLogoPictureBox2).BeginInit();
			base.SuspendLayout();
			okButton.Location = new System.Drawing.Point(406, 148);
			okButton.Name = StringTable.ReadTextAt4096Length10();
			okButton.Size = new System.Drawing.Size(75, 23);
			okButton.TabIndex = 14;
			okButton.Text = StringTable.ReadTextAt4028Length6();
			okButton.UseVisualStyleBackColor = true;
			okButton.Click += new System.EventHandler(okButton_Click);
			productNameLabel.AutoSize = true;
			productNameLabel.Location = new System.Drawing.Point(91, 9);
			productNameLabel.Name = StringTable.ReadTextAt3986Length32();
			productNameLabel.Size = new System.Drawing.Size(41, 12);
			productNameLabel.TabIndex = 13;
			productNameLabel.Text = StringTable.ReadTextAt3752Length6();
			productNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			copyrightLabel.AutoSize = true;
			copyrightLabel.Location = new System.Drawing.Point(91, 59);
			copyrightLabel.Name = StringTable.ReadTextAt3710Length28();
			copyrightLabel.Size = new System.Drawing.Size(41, 12);
			copyrightLabel.TabIndex = 12;
			copyrightLabel.Text = StringTable.ReadTextAt3536Length6();
			versionLabel.AutoSize = true;
			versionLabel.Location = new System.Drawing.Point(91, 34);
			versionLabel.Name = StringTable.ReadTextAt3462Length24();
			versionLabel.Size = new System.Drawing.Size(50, 12);
			versionLabel.TabIndex = 11;
			versionLabel.Text = StringTable.ReadTextAt488Length10();
			versionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			logoPictureBox.Image = (System.Drawing.Image)resources.GetObject(StringTable.ReadTextAt3298Length32());
			logoPictureBox.Location = new System.Drawing.Point(12, 12);
			logoPictureBox.Name = StringTable.ReadTextAt940Length20();
			logoPictureBox.Size = new System.Drawing.Size(55, 54);
			logoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			logoPictureBox.TabIndex = 10;
			logoPictureBox.TabStop = false;
			supportLabel.AutoSize = true;
			supportLabel.Location = new System.Drawing.Point(91, 84);
			supportLabel.Name = StringTable.Fragment5926Len12();
			supportLabel.Size = new System.Drawing.Size(81, 12);
			supportLabel.TabIndex = 15;
			supportLabel.Text = StringTable.ReadTextAt2924Length14();
			detailLabel1.AutoSize = true;
			detailLabel1.Location = new System.Drawing.Point(118, 106);
			detailLabel1.Name = StringTable.Fragment5106Len12();
			detailLabel1.Size = new System.Drawing.Size(71, 12);
			detailLabel1.TabIndex = 16;
			detailLabel1.Text = StringTable.ReadTextAt2734Length14();
			detailLabel2.AutoSize = true;
			detailLabel2.Location = new System.Drawing.Point(118, 129);
			detailLabel2.Name = StringTable.Fragment2662Len12();
			detailLabel2.Size = new System.Drawing.Size(65, 12);
			detailLabel2.TabIndex = 17;
			detailLabel2.Text = StringTable.ReadTextAt2570Length12();
			detailTextBox.Location = new System.Drawing.Point(195, 101);
			detailTextBox.Name = StringTable.Fragment2464Len16();
			detailTextBox.ReadOnly = true;
			detailTextBox.Size = new System.Drawing.Size(168, 19);
			detailTextBox.TabIndex = 18;
			detailTextBox.Text = StringTable.ReadTextAt2346Length38();
			detailLinkLabel.AutoSize = true;
			detailLinkLabel.Location = new System.Drawing.Point(193, 129);
			detailLinkLabel.Name = StringTable.ReadTextAt2154Length20();
			detailLinkLabel.Size = new System.Drawing.Size(123, 12);
			detailLinkLabel.TabIndex = 19;
			detailLinkLabel.TabStop = true;
			detailLinkLabel.Text = StringTable.ReadTextAt1916Length46();
			altLogoPictureBox.Image = (System.Drawing.Image)resources.GetObject(StringTable.ReadTextAt1634Length40());
			altLogoPictureBox.Location = new System.Drawing.Point(12, 12);
			altLogoPictureBox.Name = StringTable.ReadTextAt1290Length28();
			altLogoPictureBox.Size = new System.Drawing.Size(55, 54);
			altLogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			altLogoPictureBox.TabIndex = 20;
			altLogoPictureBox.TabStop = false;
			altLogoPictureBox.Visible = false;
			altLogoPictureBox2.Image = (System.Drawing.Image)resources.GetObject(StringTable.ReadTextAt1172Length40());
			altLogoPictureBox2.Location = new System.Drawing.Point(12, 12);
			altLogoPictureBox2.Name = StringTable.ReadTextAt940Length28();
			altLogoPictureBox2.Size = new System.Drawing.Size(55, 54);
			altLogoPictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			altLogoPictureBox2.TabIndex = 21;
			altLogoPictureBox2.TabStop = false;
			altLogoPictureBox2.Visible = false;
			base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 12f);
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			base.ClientSize = new System.Drawing.Size(493, 177);
			base.Controls.Add(altLogoPictureBox2);
			base.Controls.Add(altLogoPictureBox);
			base.Controls.Add(detailLinkLabel);
			base.Controls.Add(detailTextBox);
			base.Controls.Add(detailLabel2);
			base.Controls.Add(detailLabel1);
			base.Controls.Add(supportLabel);
			base.Controls.Add(okButton);
			base.Controls.Add(productNameLabel);
			base.Controls.Add(copyrightLabel);
			base.Controls.Add(versionLabel);
			base.Controls.Add(logoPictureBox);
			this.Font = new System.Drawing.Font(StringTable.Fragment19856Len24(), 9f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 128);
			base.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			base.Icon = (System.Drawing.Icon)resources.GetObject(StringTable.Fragment3238Len20());
			base.KeyPreview = true;
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = StringTable.ReadTextAt658Length16();
			base.ShowIcon = false;
			base.ShowInTaskbar = false;
			base.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = StringTable.Fragment488Len14();
			base.Load += new System.EventHandler(FrmAbout_Load);
			((System.ComponentModel.ISupportInitialize)logoPictureBox).EndInit();
			((System.ComponentModel.ISupportInitialize)altLogoPictureBox).EndInit();
			((System.ComponentModel.ISupportInitialize)altLogoPictureBox2).EndInit();
			base.ResumeLayout(false);
			base.PerformLayout();
		}
	}
}
