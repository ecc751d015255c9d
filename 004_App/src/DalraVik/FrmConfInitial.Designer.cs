using System.Windows.Forms;
using App.Conversion;

namespace DalraVik;

public partial class FrmConfInitial : Form
{
	private System.ComponentModel.IContainer components;

	internal GroupBox grpJobSelect;

	internal TextBox txtJobFile;

	private Button btnJobFile;

	internal GroupBox grpRange;

	internal CheckBox chkUseRange;

	internal ComboBox cmbXStart;

	internal ComboBox cmbXEnd;

	internal ComboBox cmbYStart;

	internal ComboBox cmbYEnd;

	internal ComboBox cmbLevelStart;

	internal ComboBox cmbLevelEnd;

	internal GroupBox grpMembers;

	internal CheckBox chkColumn;

	internal CheckBox chkMidColumn;

	internal CheckBox chkFootingColumn;

	internal CheckBox chkGirder;

	internal CheckBox chkSmallBeam;

	internal CheckBox chkWall;

	internal CheckBox chkBrace;

	internal CheckBox chkSlab;

	internal CheckBox chkFootingBase;

	internal CheckBox chkIncludeFoundation;

	private Button btnSelectAll;

	private Button btnClearAll;

	internal GroupBox grpOffset;

	internal NumericUpDown numOffsetX;

	internal NumericUpDown numOffsetY;

	internal GroupBox grpTitle;

	internal CheckBox chkShowTitle;

	internal TextBox txtTitle;

	internal GroupBox grpCheckItems;

	internal CheckBox chkDetailed;

	internal CheckBox chkOutput;

	internal CheckBox chkExtraOption;

	internal GroupBox grpDetailRange;

	internal ComboBox cmbDetailXStart;

	internal ComboBox cmbDetailXEnd;

	internal ComboBox cmbDetailYStart;

	internal ComboBox cmbDetailYEnd;

	internal ComboBox cmbDetailLevelStart;

	internal ComboBox cmbDetailLevelEnd;

	internal GroupBox grpColumnChecks;

	internal CheckBox chkCheckWallSection;

	internal CheckBox chkCheckBeamSection;

	internal GroupBox grpGirderChecks;

	internal CheckBox chkCheckColumn;

	internal CheckBox chkCheckBrace;

	internal GroupBox grpBeamChecks;

	internal CheckBox chkCheckFoundation;

	internal CheckBox chkCheckSlab;

	internal GroupBox grpFootingChecks;

	internal CheckBox chkCheckHeight;

	internal CheckBox chkCheckLength;

	internal GroupBox grpExtraOption;

	internal CheckBox chkCheckWidth;

	internal CheckBox chkCheckJoint;

	internal CheckBox chkCheckFixture;

	internal NumericUpDown numTolerance;

	internal CheckBox chkIncludeNames;

	internal CheckBox chkIncludeFlags;

	internal CheckBox chkIncludeDetails;

	internal CheckBox chkIncludeSmz;

	internal Button btnOk;

	private Button btnCancel;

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
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmConfInitial));
		this.grpJobSelect = new System.Windows.Forms.GroupBox();
		this.txtJobFile = new System.Windows.Forms.TextBox();
		this.btnJobFile = new System.Windows.Forms.Button();
		this.grpRange = new System.Windows.Forms.GroupBox();
		this.chkUseRange = new System.Windows.Forms.CheckBox();
		this.cmbXStart = new System.Windows.Forms.ComboBox();
		this.cmbXEnd = new System.Windows.Forms.ComboBox();
		this.cmbYStart = new System.Windows.Forms.ComboBox();
		this.cmbYEnd = new System.Windows.Forms.ComboBox();
		this.cmbLevelStart = new System.Windows.Forms.ComboBox();
		this.cmbLevelEnd = new System.Windows.Forms.ComboBox();
		this.grpMembers = new System.Windows.Forms.GroupBox();
		this.chkColumn = new System.Windows.Forms.CheckBox();
		this.chkMidColumn = new System.Windows.Forms.CheckBox();
		this.chkFootingColumn = new System.Windows.Forms.CheckBox();
		this.chkGirder = new System.Windows.Forms.CheckBox();
		this.chkSmallBeam = new System.Windows.Forms.CheckBox();
		this.chkWall = new System.Windows.Forms.CheckBox();
		this.chkBrace = new System.Windows.Forms.CheckBox();
		this.chkSlab = new System.Windows.Forms.CheckBox();
		this.chkFootingBase = new System.Windows.Forms.CheckBox();
		this.chkIncludeFoundation = new System.Windows.Forms.CheckBox();
		this.btnSelectAll = new System.Windows.Forms.Button();
		this.btnClearAll = new System.Windows.Forms.Button();
		this.grpOffset = new System.Windows.Forms.GroupBox();
		this.numOffsetX = new System.Windows.Forms.NumericUpDown();
		this.numOffsetY = new System.Windows.Forms.NumericUpDown();
		this.grpTitle = new System.Windows.Forms.GroupBox();
		this.chkShowTitle = new System.Windows.Forms.CheckBox();
		this.txtTitle = new System.Windows.Forms.TextBox();
		this.grpCheckItems = new System.Windows.Forms.GroupBox();
		this.chkDetailed = new System.Windows.Forms.CheckBox();
		this.chkOutput = new System.Windows.Forms.CheckBox();
		this.chkExtraOption = new System.Windows.Forms.CheckBox();
		this.grpDetailRange = new System.Windows.Forms.GroupBox();
		this.cmbDetailXStart = new System.Windows.Forms.ComboBox();
		this.cmbDetailXEnd = new System.Windows.Forms.ComboBox();
		this.cmbDetailYStart = new System.Windows.Forms.ComboBox();
		this.cmbDetailYEnd = new System.Windows.Forms.ComboBox();
		this.cmbDetailLevelStart = new System.Windows.Forms.ComboBox();
		this.cmbDetailLevelEnd = new System.Windows.Forms.ComboBox();
		this.grpColumnChecks = new System.Windows.Forms.GroupBox();
		this.chkCheckWallSection = new System.Windows.Forms.CheckBox();
		this.chkCheckBeamSection = new System.Windows.Forms.CheckBox();
		this.grpGirderChecks = new System.Windows.Forms.GroupBox();
		this.chkCheckColumn = new System.Windows.Forms.CheckBox();
		this.chkCheckBrace = new System.Windows.Forms.CheckBox();
		this.grpBeamChecks = new System.Windows.Forms.GroupBox();
		this.chkCheckFoundation = new System.Windows.Forms.CheckBox();
		this.chkCheckSlab = new System.Windows.Forms.CheckBox();
		this.grpFootingChecks = new System.Windows.Forms.GroupBox();
		this.chkCheckHeight = new System.Windows.Forms.CheckBox();
		this.chkCheckLength = new System.Windows.Forms.CheckBox();
		this.grpExtraOption = new System.Windows.Forms.GroupBox();
		this.chkCheckWidth = new System.Windows.Forms.CheckBox();
		this.chkCheckJoint = new System.Windows.Forms.CheckBox();
		this.chkCheckFixture = new System.Windows.Forms.CheckBox();
		this.numTolerance = new System.Windows.Forms.NumericUpDown();
		this.chkIncludeNames = new System.Windows.Forms.CheckBox();
		this.chkIncludeFlags = new System.Windows.Forms.CheckBox();
		this.chkIncludeDetails = new System.Windows.Forms.CheckBox();
		this.chkIncludeSmz = new System.Windows.Forms.CheckBox();
		this.btnOk = new System.Windows.Forms.Button();
		this.btnCancel = new System.Windows.Forms.Button();
		this.grpJobSelect.SuspendLayout();
		this.grpRange.SuspendLayout();
		this.grpMembers.SuspendLayout();
		this.grpOffset.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)this.numOffsetX).BeginInit();
		((System.ComponentModel.ISupportInitialize)this.numOffsetY).BeginInit();
		this.grpTitle.SuspendLayout();
		this.grpCheckItems.SuspendLayout();
		this.grpDetailRange.SuspendLayout();
		this.grpColumnChecks.SuspendLayout();
		this.grpGirderChecks.SuspendLayout();
		this.grpBeamChecks.SuspendLayout();
		this.grpFootingChecks.SuspendLayout();
		this.grpExtraOption.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)this.numTolerance).BeginInit();
		base.SuspendLayout();
		this.grpJobSelect.Controls.Add(this.txtJobFile);
		this.grpJobSelect.Controls.Add(this.btnJobFile);
		this.grpJobSelect.Location = new System.Drawing.Point(12, 8);
		this.grpJobSelect.Name = "grpJobSelect";
		this.grpJobSelect.Size = new System.Drawing.Size(560, 48);
		this.grpJobSelect.TabIndex = 0;
		this.txtJobFile.Location = new System.Drawing.Point(8, 18);
		this.txtJobFile.Name = "txtJobFile";
		this.txtJobFile.Size = new System.Drawing.Size(500, 19);
		this.txtJobFile.TabIndex = 1;
		this.txtJobFile.ReadOnly = true;
		this.btnJobFile.Location = new System.Drawing.Point(514, 17);
		this.btnJobFile.Name = "btnJobFile";
		this.btnJobFile.Size = new System.Drawing.Size(38, 21);
		this.btnJobFile.TabIndex = 2;
		this.btnJobFile.Text = "...";
		this.btnJobFile.Click += new System.EventHandler(this.BtnJobFile_Click);
		this.btnJobFile.UseVisualStyleBackColor = true;
		this.grpRange.Controls.Add(this.chkUseRange);
		this.grpRange.Controls.Add(this.cmbXStart);
		this.grpRange.Controls.Add(this.cmbXEnd);
		this.grpRange.Controls.Add(this.cmbYStart);
		this.grpRange.Controls.Add(this.cmbYEnd);
		this.grpRange.Controls.Add(this.cmbLevelStart);
		this.grpRange.Controls.Add(this.cmbLevelEnd);
		this.grpRange.Location = new System.Drawing.Point(12, 60);
		this.grpRange.Name = "grpRange";
		this.grpRange.Size = new System.Drawing.Size(560, 76);
		this.grpRange.TabIndex = 3;
		this.chkUseRange.Location = new System.Drawing.Point(8, 18);
		this.chkUseRange.Name = "chkUseRange";
		this.chkUseRange.Size = new System.Drawing.Size(120, 18);
		this.chkUseRange.TabIndex = 4;
		this.chkUseRange.UseVisualStyleBackColor = true;
		this.cmbXStart.Location = new System.Drawing.Point(8, 44);
		this.cmbXStart.Name = "cmbXStart";
		this.cmbXStart.Size = new System.Drawing.Size(85, 20);
		this.cmbXStart.TabIndex = 5;
		this.cmbXStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbXEnd.Location = new System.Drawing.Point(98, 44);
		this.cmbXEnd.Name = "cmbXEnd";
		this.cmbXEnd.Size = new System.Drawing.Size(85, 20);
		this.cmbXEnd.TabIndex = 6;
		this.cmbXEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbYStart.Location = new System.Drawing.Point(190, 44);
		this.cmbYStart.Name = "cmbYStart";
		this.cmbYStart.Size = new System.Drawing.Size(85, 20);
		this.cmbYStart.TabIndex = 7;
		this.cmbYStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbYEnd.Location = new System.Drawing.Point(280, 44);
		this.cmbYEnd.Name = "cmbYEnd";
		this.cmbYEnd.Size = new System.Drawing.Size(85, 20);
		this.cmbYEnd.TabIndex = 8;
		this.cmbYEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbLevelStart.Location = new System.Drawing.Point(372, 44);
		this.cmbLevelStart.Name = "cmbLevelStart";
		this.cmbLevelStart.Size = new System.Drawing.Size(85, 20);
		this.cmbLevelStart.TabIndex = 9;
		this.cmbLevelStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbLevelEnd.Location = new System.Drawing.Point(462, 44);
		this.cmbLevelEnd.Name = "cmbLevelEnd";
		this.cmbLevelEnd.Size = new System.Drawing.Size(85, 20);
		this.cmbLevelEnd.TabIndex = 10;
		this.cmbLevelEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.grpMembers.Controls.Add(this.chkColumn);
		this.grpMembers.Controls.Add(this.chkMidColumn);
		this.grpMembers.Controls.Add(this.chkFootingColumn);
		this.grpMembers.Controls.Add(this.chkGirder);
		this.grpMembers.Controls.Add(this.chkSmallBeam);
		this.grpMembers.Controls.Add(this.chkWall);
		this.grpMembers.Controls.Add(this.chkBrace);
		this.grpMembers.Controls.Add(this.chkSlab);
		this.grpMembers.Controls.Add(this.chkFootingBase);
		this.grpMembers.Controls.Add(this.chkIncludeFoundation);
		this.grpMembers.Controls.Add(this.btnSelectAll);
		this.grpMembers.Controls.Add(this.btnClearAll);
		this.grpMembers.Location = new System.Drawing.Point(12, 140);
		this.grpMembers.Name = "grpMembers";
		this.grpMembers.Size = new System.Drawing.Size(560, 96);
		this.grpMembers.TabIndex = 11;
		this.chkColumn.Location = new System.Drawing.Point(8, 18);
		this.chkColumn.Name = "chkColumn";
		this.chkColumn.Size = new System.Drawing.Size(100, 18);
		this.chkColumn.TabIndex = 12;
		this.chkColumn.Text = nameof(EnumBuzai.柱);
		this.chkColumn.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkColumn.UseVisualStyleBackColor = true;
		this.chkMidColumn.Location = new System.Drawing.Point(116, 18);
		this.chkMidColumn.Name = "chkMidColumn";
		this.chkMidColumn.Size = new System.Drawing.Size(100, 18);
		this.chkMidColumn.TabIndex = 13;
		this.chkMidColumn.Text = nameof(EnumBuzai.間柱);
		this.chkMidColumn.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkMidColumn.UseVisualStyleBackColor = true;
		this.chkFootingColumn.Location = new System.Drawing.Point(224, 18);
		this.chkFootingColumn.Name = "chkFootingColumn";
		this.chkFootingColumn.Size = new System.Drawing.Size(100, 18);
		this.chkFootingColumn.TabIndex = 14;
		this.chkFootingColumn.Text = nameof(EnumBuzai.基礎柱);
		this.chkFootingColumn.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkFootingColumn.UseVisualStyleBackColor = true;
		this.chkGirder.Location = new System.Drawing.Point(332, 18);
		this.chkGirder.Name = "chkGirder";
		this.chkGirder.Size = new System.Drawing.Size(100, 18);
		this.chkGirder.TabIndex = 15;
		this.chkGirder.Text = nameof(EnumBuzai.大梁);
		this.chkGirder.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkGirder.UseVisualStyleBackColor = true;
		this.chkSmallBeam.Location = new System.Drawing.Point(440, 18);
		this.chkSmallBeam.Name = "chkSmallBeam";
		this.chkSmallBeam.Size = new System.Drawing.Size(100, 18);
		this.chkSmallBeam.TabIndex = 16;
		this.chkSmallBeam.Text = nameof(EnumBuzai.小梁);
		this.chkSmallBeam.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkSmallBeam.UseVisualStyleBackColor = true;
		this.chkWall.Location = new System.Drawing.Point(8, 42);
		this.chkWall.Name = "chkWall";
		this.chkWall.Size = new System.Drawing.Size(100, 18);
		this.chkWall.TabIndex = 17;
		this.chkWall.Text = nameof(EnumBuzai.壁);
		this.chkWall.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkWall.UseVisualStyleBackColor = true;
		this.chkBrace.Location = new System.Drawing.Point(116, 42);
		this.chkBrace.Name = "chkBrace";
		this.chkBrace.Size = new System.Drawing.Size(100, 18);
		this.chkBrace.TabIndex = 18;
		this.chkBrace.Text = nameof(EnumBuzai.ブレース);
		this.chkBrace.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkBrace.UseVisualStyleBackColor = true;
		this.chkSlab.Location = new System.Drawing.Point(224, 42);
		this.chkSlab.Name = "chkSlab";
		this.chkSlab.Size = new System.Drawing.Size(100, 18);
		this.chkSlab.TabIndex = 19;
		this.chkSlab.Text = nameof(EnumBuzai.床);
		this.chkSlab.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkSlab.UseVisualStyleBackColor = true;
		this.chkFootingBase.Location = new System.Drawing.Point(332, 42);
		this.chkFootingBase.Name = "chkFootingBase";
		this.chkFootingBase.Size = new System.Drawing.Size(100, 18);
		this.chkFootingBase.TabIndex = 20;
		this.chkFootingBase.Text = nameof(EnumBuzai.基礎);
		this.chkFootingBase.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkFootingBase.UseVisualStyleBackColor = true;
		this.chkIncludeFoundation.Location = new System.Drawing.Point(8, 66);
		this.chkIncludeFoundation.Name = "chkIncludeFoundation";
		this.chkIncludeFoundation.Size = new System.Drawing.Size(200, 18);
		this.chkIncludeFoundation.TabIndex = 21;
		this.chkIncludeFoundation.UseVisualStyleBackColor = true;
		this.btnSelectAll.Location = new System.Drawing.Point(412, 66);
		this.btnSelectAll.Name = "btnSelectAll";
		this.btnSelectAll.Size = new System.Drawing.Size(66, 22);
		this.btnSelectAll.TabIndex = 22;
		this.btnSelectAll.Click += new System.EventHandler(this.BtnSelectAll_Click);
		this.btnSelectAll.UseVisualStyleBackColor = true;
		this.btnClearAll.Location = new System.Drawing.Point(484, 66);
		this.btnClearAll.Name = "btnClearAll";
		this.btnClearAll.Size = new System.Drawing.Size(66, 22);
		this.btnClearAll.TabIndex = 23;
		this.btnClearAll.Click += new System.EventHandler(this.BtnClearAll_Click);
		this.btnClearAll.UseVisualStyleBackColor = true;
		this.grpOffset.Controls.Add(this.numOffsetX);
		this.grpOffset.Controls.Add(this.numOffsetY);
		this.grpOffset.Location = new System.Drawing.Point(12, 240);
		this.grpOffset.Name = "grpOffset";
		this.grpOffset.Size = new System.Drawing.Size(274, 48);
		this.grpOffset.TabIndex = 24;
		this.numOffsetX.Location = new System.Drawing.Point(8, 18);
		this.numOffsetX.Name = "numOffsetX";
		this.numOffsetX.Size = new System.Drawing.Size(124, 19);
		this.numOffsetX.TabIndex = 25;
		this.numOffsetX.Minimum = new decimal(new int[] { 1000000, 0, 0, int.MinValue });
		this.numOffsetX.Maximum = new decimal(new int[] { 1000000, 0, 0, 0 });
		this.numOffsetY.Location = new System.Drawing.Point(140, 18);
		this.numOffsetY.Name = "numOffsetY";
		this.numOffsetY.Size = new System.Drawing.Size(124, 19);
		this.numOffsetY.TabIndex = 26;
		this.numOffsetY.Minimum = new decimal(new int[] { 1000000, 0, 0, int.MinValue });
		this.numOffsetY.Maximum = new decimal(new int[] { 1000000, 0, 0, 0 });
		this.grpTitle.Controls.Add(this.chkShowTitle);
		this.grpTitle.Controls.Add(this.txtTitle);
		this.grpTitle.Location = new System.Drawing.Point(298, 240);
		this.grpTitle.Name = "grpTitle";
		this.grpTitle.Size = new System.Drawing.Size(274, 48);
		this.grpTitle.TabIndex = 27;
		this.chkShowTitle.Location = new System.Drawing.Point(8, 18);
		this.chkShowTitle.Name = "chkShowTitle";
		this.chkShowTitle.Size = new System.Drawing.Size(20, 18);
		this.chkShowTitle.TabIndex = 28;
		this.chkShowTitle.UseVisualStyleBackColor = true;
		this.txtTitle.Location = new System.Drawing.Point(32, 17);
		this.txtTitle.Name = "txtTitle";
		this.txtTitle.Size = new System.Drawing.Size(234, 19);
		this.txtTitle.TabIndex = 29;
		this.grpCheckItems.Controls.Add(this.chkDetailed);
		this.grpCheckItems.Controls.Add(this.chkOutput);
		this.grpCheckItems.Controls.Add(this.chkExtraOption);
		this.grpCheckItems.Controls.Add(this.grpDetailRange);
		this.grpCheckItems.Controls.Add(this.grpColumnChecks);
		this.grpCheckItems.Controls.Add(this.grpGirderChecks);
		this.grpCheckItems.Controls.Add(this.grpBeamChecks);
		this.grpCheckItems.Controls.Add(this.grpFootingChecks);
		this.grpCheckItems.Controls.Add(this.grpExtraOption);
		this.grpCheckItems.Location = new System.Drawing.Point(12, 292);
		this.grpCheckItems.Name = "grpCheckItems";
		this.grpCheckItems.Size = new System.Drawing.Size(560, 196);
		this.grpCheckItems.TabIndex = 30;
		this.chkDetailed.Location = new System.Drawing.Point(8, 18);
		this.chkDetailed.Name = "chkDetailed";
		this.chkDetailed.Size = new System.Drawing.Size(120, 18);
		this.chkDetailed.TabIndex = 31;
		this.chkDetailed.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkDetailed.UseVisualStyleBackColor = true;
		this.chkOutput.Location = new System.Drawing.Point(136, 18);
		this.chkOutput.Name = "chkOutput";
		this.chkOutput.Size = new System.Drawing.Size(120, 18);
		this.chkOutput.TabIndex = 32;
		this.chkOutput.UseVisualStyleBackColor = true;
		this.chkExtraOption.Location = new System.Drawing.Point(264, 18);
		this.chkExtraOption.Name = "chkExtraOption";
		this.chkExtraOption.Size = new System.Drawing.Size(120, 18);
		this.chkExtraOption.TabIndex = 33;
		this.chkExtraOption.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkExtraOption.UseVisualStyleBackColor = true;
		this.grpDetailRange.Controls.Add(this.cmbDetailXStart);
		this.grpDetailRange.Controls.Add(this.cmbDetailXEnd);
		this.grpDetailRange.Controls.Add(this.cmbDetailYStart);
		this.grpDetailRange.Controls.Add(this.cmbDetailYEnd);
		this.grpDetailRange.Controls.Add(this.cmbDetailLevelStart);
		this.grpDetailRange.Controls.Add(this.cmbDetailLevelEnd);
		this.grpDetailRange.Location = new System.Drawing.Point(8, 40);
		this.grpDetailRange.Name = "grpDetailRange";
		this.grpDetailRange.Size = new System.Drawing.Size(544, 48);
		this.grpDetailRange.TabIndex = 34;
		this.cmbDetailXStart.Location = new System.Drawing.Point(8, 18);
		this.cmbDetailXStart.Name = "cmbDetailXStart";
		this.cmbDetailXStart.Size = new System.Drawing.Size(85, 20);
		this.cmbDetailXStart.TabIndex = 35;
		this.cmbDetailXStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbDetailXEnd.Location = new System.Drawing.Point(98, 18);
		this.cmbDetailXEnd.Name = "cmbDetailXEnd";
		this.cmbDetailXEnd.Size = new System.Drawing.Size(85, 20);
		this.cmbDetailXEnd.TabIndex = 36;
		this.cmbDetailXEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbDetailYStart.Location = new System.Drawing.Point(190, 18);
		this.cmbDetailYStart.Name = "cmbDetailYStart";
		this.cmbDetailYStart.Size = new System.Drawing.Size(85, 20);
		this.cmbDetailYStart.TabIndex = 37;
		this.cmbDetailYStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbDetailYEnd.Location = new System.Drawing.Point(280, 18);
		this.cmbDetailYEnd.Name = "cmbDetailYEnd";
		this.cmbDetailYEnd.Size = new System.Drawing.Size(85, 20);
		this.cmbDetailYEnd.TabIndex = 38;
		this.cmbDetailYEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbDetailLevelStart.Location = new System.Drawing.Point(372, 18);
		this.cmbDetailLevelStart.Name = "cmbDetailLevelStart";
		this.cmbDetailLevelStart.Size = new System.Drawing.Size(85, 20);
		this.cmbDetailLevelStart.TabIndex = 39;
		this.cmbDetailLevelStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cmbDetailLevelEnd.Location = new System.Drawing.Point(462, 18);
		this.cmbDetailLevelEnd.Name = "cmbDetailLevelEnd";
		this.cmbDetailLevelEnd.Size = new System.Drawing.Size(85, 20);
		this.cmbDetailLevelEnd.TabIndex = 40;
		this.cmbDetailLevelEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.grpColumnChecks.Controls.Add(this.chkCheckWallSection);
		this.grpColumnChecks.Controls.Add(this.chkCheckBeamSection);
		this.grpColumnChecks.Location = new System.Drawing.Point(8, 92);
		this.grpColumnChecks.Name = "grpColumnChecks";
		this.grpColumnChecks.Size = new System.Drawing.Size(104, 96);
		this.grpColumnChecks.TabIndex = 41;
		this.chkCheckWallSection.Location = new System.Drawing.Point(6, 18);
		this.chkCheckWallSection.Name = "chkCheckWallSection";
		this.chkCheckWallSection.Size = new System.Drawing.Size(92, 18);
		this.chkCheckWallSection.TabIndex = 42;
		this.chkCheckWallSection.UseVisualStyleBackColor = true;
		this.chkCheckBeamSection.Location = new System.Drawing.Point(6, 42);
		this.chkCheckBeamSection.Name = "chkCheckBeamSection";
		this.chkCheckBeamSection.Size = new System.Drawing.Size(92, 18);
		this.chkCheckBeamSection.TabIndex = 43;
		this.chkCheckBeamSection.UseVisualStyleBackColor = true;
		this.grpGirderChecks.Controls.Add(this.chkCheckColumn);
		this.grpGirderChecks.Controls.Add(this.chkCheckBrace);
		this.grpGirderChecks.Location = new System.Drawing.Point(117, 92);
		this.grpGirderChecks.Name = "grpGirderChecks";
		this.grpGirderChecks.Size = new System.Drawing.Size(104, 96);
		this.grpGirderChecks.TabIndex = 44;
		this.chkCheckColumn.Location = new System.Drawing.Point(6, 18);
		this.chkCheckColumn.Name = "chkCheckColumn";
		this.chkCheckColumn.Size = new System.Drawing.Size(92, 18);
		this.chkCheckColumn.TabIndex = 45;
		this.chkCheckColumn.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkCheckColumn.UseVisualStyleBackColor = true;
		this.chkCheckBrace.Location = new System.Drawing.Point(6, 42);
		this.chkCheckBrace.Name = "chkCheckBrace";
		this.chkCheckBrace.Size = new System.Drawing.Size(92, 18);
		this.chkCheckBrace.TabIndex = 46;
		this.chkCheckBrace.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkCheckBrace.UseVisualStyleBackColor = true;
		this.grpBeamChecks.Controls.Add(this.chkCheckFoundation);
		this.grpBeamChecks.Controls.Add(this.chkCheckSlab);
		this.grpBeamChecks.Location = new System.Drawing.Point(226, 92);
		this.grpBeamChecks.Name = "grpBeamChecks";
		this.grpBeamChecks.Size = new System.Drawing.Size(104, 96);
		this.grpBeamChecks.TabIndex = 47;
		this.chkCheckFoundation.Location = new System.Drawing.Point(6, 18);
		this.chkCheckFoundation.Name = "chkCheckFoundation";
		this.chkCheckFoundation.Size = new System.Drawing.Size(92, 18);
		this.chkCheckFoundation.TabIndex = 48;
		this.chkCheckFoundation.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkCheckFoundation.UseVisualStyleBackColor = true;
		this.chkCheckSlab.Location = new System.Drawing.Point(6, 42);
		this.chkCheckSlab.Name = "chkCheckSlab";
		this.chkCheckSlab.Size = new System.Drawing.Size(92, 18);
		this.chkCheckSlab.TabIndex = 49;
		this.chkCheckSlab.CheckedChanged += new System.EventHandler(this.DependentCheck_Changed);
		this.chkCheckSlab.UseVisualStyleBackColor = true;
		this.grpFootingChecks.Controls.Add(this.chkCheckHeight);
		this.grpFootingChecks.Controls.Add(this.chkCheckLength);
		this.grpFootingChecks.Location = new System.Drawing.Point(335, 92);
		this.grpFootingChecks.Name = "grpFootingChecks";
		this.grpFootingChecks.Size = new System.Drawing.Size(104, 96);
		this.grpFootingChecks.TabIndex = 50;
		this.chkCheckHeight.Location = new System.Drawing.Point(6, 18);
		this.chkCheckHeight.Name = "chkCheckHeight";
		this.chkCheckHeight.Size = new System.Drawing.Size(92, 18);
		this.chkCheckHeight.TabIndex = 51;
		this.chkCheckHeight.UseVisualStyleBackColor = true;
		this.chkCheckLength.Location = new System.Drawing.Point(6, 42);
		this.chkCheckLength.Name = "chkCheckLength";
		this.chkCheckLength.Size = new System.Drawing.Size(92, 18);
		this.chkCheckLength.TabIndex = 52;
		this.chkCheckLength.UseVisualStyleBackColor = true;
		this.grpExtraOption.Controls.Add(this.chkCheckWidth);
		this.grpExtraOption.Controls.Add(this.chkCheckJoint);
		this.grpExtraOption.Controls.Add(this.chkCheckFixture);
		this.grpExtraOption.Location = new System.Drawing.Point(444, 92);
		this.grpExtraOption.Name = "grpExtraOption";
		this.grpExtraOption.Size = new System.Drawing.Size(104, 96);
		this.grpExtraOption.TabIndex = 53;
		this.chkCheckWidth.Location = new System.Drawing.Point(6, 18);
		this.chkCheckWidth.Name = "chkCheckWidth";
		this.chkCheckWidth.Size = new System.Drawing.Size(92, 18);
		this.chkCheckWidth.TabIndex = 54;
		this.chkCheckWidth.UseVisualStyleBackColor = true;
		this.chkCheckJoint.Location = new System.Drawing.Point(6, 42);
		this.chkCheckJoint.Name = "chkCheckJoint";
		this.chkCheckJoint.Size = new System.Drawing.Size(92, 18);
		this.chkCheckJoint.TabIndex = 55;
		this.chkCheckJoint.UseVisualStyleBackColor = true;
		this.chkCheckFixture.Location = new System.Drawing.Point(6, 66);
		this.chkCheckFixture.Name = "chkCheckFixture";
		this.chkCheckFixture.Size = new System.Drawing.Size(92, 18);
		this.chkCheckFixture.TabIndex = 56;
		this.chkCheckFixture.UseVisualStyleBackColor = true;
		this.numTolerance.Location = new System.Drawing.Point(12, 496);
		this.numTolerance.Name = "numTolerance";
		this.numTolerance.Size = new System.Drawing.Size(80, 19);
		this.numTolerance.TabIndex = 57;
		this.numTolerance.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.chkIncludeNames.Location = new System.Drawing.Point(100, 496);
		this.chkIncludeNames.Name = "chkIncludeNames";
		this.chkIncludeNames.Size = new System.Drawing.Size(88, 18);
		this.chkIncludeNames.TabIndex = 58;
		this.chkIncludeNames.UseVisualStyleBackColor = true;
		this.chkIncludeFlags.Location = new System.Drawing.Point(192, 496);
		this.chkIncludeFlags.Name = "chkIncludeFlags";
		this.chkIncludeFlags.Size = new System.Drawing.Size(88, 18);
		this.chkIncludeFlags.TabIndex = 59;
		this.chkIncludeFlags.UseVisualStyleBackColor = true;
		this.chkIncludeDetails.Location = new System.Drawing.Point(284, 496);
		this.chkIncludeDetails.Name = "chkIncludeDetails";
		this.chkIncludeDetails.Size = new System.Drawing.Size(88, 18);
		this.chkIncludeDetails.TabIndex = 60;
		this.chkIncludeDetails.UseVisualStyleBackColor = true;
		this.chkIncludeSmz.Location = new System.Drawing.Point(376, 496);
		this.chkIncludeSmz.Name = "chkIncludeSmz";
		this.chkIncludeSmz.Size = new System.Drawing.Size(88, 18);
		this.chkIncludeSmz.TabIndex = 61;
		this.chkIncludeSmz.UseVisualStyleBackColor = true;
		this.btnOk.Location = new System.Drawing.Point(416, 524);
		this.btnOk.Name = "btnOk";
		this.btnOk.Size = new System.Drawing.Size(75, 23);
		this.btnOk.TabIndex = 62;
		this.btnOk.Text = StringTable.ReadTextAt3594Length8();
		this.btnOk.Click += new System.EventHandler(this.BtnOk_Click);
		this.btnOk.UseVisualStyleBackColor = true;
		this.btnCancel.Location = new System.Drawing.Point(497, 524);
		this.btnCancel.Name = "btnCancel";
		this.btnCancel.Size = new System.Drawing.Size(75, 23);
		this.btnCancel.TabIndex = 63;
		this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		this.btnCancel.Text = StringTable.ReadText13916Len4();
		this.btnCancel.Click += new System.EventHandler(this.BtnCancel_Click);
		this.btnCancel.UseVisualStyleBackColor = true;
		base.AcceptButton = this.btnOk;
		base.CancelButton = this.btnCancel;
		base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 12f);
		base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		base.ClientSize = new System.Drawing.Size(584, 559);
		base.Controls.Add(this.btnCancel);
		base.Controls.Add(this.btnOk);
		base.Controls.Add(this.chkIncludeSmz);
		base.Controls.Add(this.chkIncludeDetails);
		base.Controls.Add(this.chkIncludeFlags);
		base.Controls.Add(this.chkIncludeNames);
		base.Controls.Add(this.numTolerance);
		base.Controls.Add(this.grpCheckItems);
		base.Controls.Add(this.grpTitle);
		base.Controls.Add(this.grpOffset);
		base.Controls.Add(this.grpMembers);
		base.Controls.Add(this.grpRange);
		base.Controls.Add(this.grpJobSelect);
		base.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		base.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
		base.MaximizeBox = false;
		base.MinimizeBox = false;
		base.Name = "FrmConfInitial";
		base.ShowInTaskbar = false;
		base.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		base.Load += new System.EventHandler(this.FrmConfInitial_Load);
		((System.ComponentModel.ISupportInitialize)this.numOffsetX).EndInit();
		((System.ComponentModel.ISupportInitialize)this.numOffsetY).EndInit();
		((System.ComponentModel.ISupportInitialize)this.numTolerance).EndInit();
		this.grpExtraOption.ResumeLayout(false);
		this.grpExtraOption.PerformLayout();
		this.grpFootingChecks.ResumeLayout(false);
		this.grpFootingChecks.PerformLayout();
		this.grpBeamChecks.ResumeLayout(false);
		this.grpBeamChecks.PerformLayout();
		this.grpGirderChecks.ResumeLayout(false);
		this.grpGirderChecks.PerformLayout();
		this.grpColumnChecks.ResumeLayout(false);
		this.grpColumnChecks.PerformLayout();
		this.grpDetailRange.ResumeLayout(false);
		this.grpDetailRange.PerformLayout();
		this.grpCheckItems.ResumeLayout(false);
		this.grpCheckItems.PerformLayout();
		this.grpTitle.ResumeLayout(false);
		this.grpTitle.PerformLayout();
		this.grpOffset.ResumeLayout(false);
		this.grpOffset.PerformLayout();
		this.grpMembers.ResumeLayout(false);
		this.grpMembers.PerformLayout();
		this.grpRange.ResumeLayout(false);
		this.grpRange.PerformLayout();
		this.grpJobSelect.ResumeLayout(false);
		this.grpJobSelect.PerformLayout();
		base.ResumeLayout(false);
	}
}
