<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConvLogForm
	Inherits System.Windows.Forms.Form

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConvLogForm))
		Me.ButtonBase = New System.Windows.Forms.Panel()
		Me.MsgText = New System.Windows.Forms.TextBox()
		Me.MsgLabel = New System.Windows.Forms.Label()
		Me.IconBase = New System.Windows.Forms.PictureBox()
		Me.dmyButton = New System.Windows.Forms.Button()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.Button2 = New System.Windows.Forms.Button()
		Me.ButtonBase.SuspendLayout()
		CType(Me.IconBase, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ButtonBase
		'
		Me.ButtonBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonBase.BackColor = System.Drawing.SystemColors.Window
		Me.ButtonBase.Controls.Add(Me.MsgText)
		Me.ButtonBase.Controls.Add(Me.MsgLabel)
		Me.ButtonBase.Controls.Add(Me.IconBase)
		Me.ButtonBase.Location = New System.Drawing.Point(0, 0)
		Me.ButtonBase.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonBase.Name = "ButtonBase"
		Me.ButtonBase.Size = New System.Drawing.Size(534, 377)
		Me.ButtonBase.TabIndex = 1
		'
		'MsgText
		'
		Me.MsgText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.MsgText.BackColor = System.Drawing.SystemColors.Window
		Me.MsgText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.MsgText.Location = New System.Drawing.Point(73, 70)
		Me.MsgText.Margin = New System.Windows.Forms.Padding(5)
		Me.MsgText.Multiline = True
		Me.MsgText.Name = "MsgText"
		Me.MsgText.ReadOnly = True
		Me.MsgText.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.MsgText.Size = New System.Drawing.Size(447, 292)
		Me.MsgText.TabIndex = 1
		Me.MsgText.WordWrap = False
		'
		'MsgLabel
		'
		Me.MsgLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.MsgLabel.AutoEllipsis = True
		Me.MsgLabel.Location = New System.Drawing.Point(70, 25)
		Me.MsgLabel.Margin = New System.Windows.Forms.Padding(5)
		Me.MsgLabel.Name = "MsgLabel"
		Me.MsgLabel.Size = New System.Drawing.Size(450, 30)
		Me.MsgLabel.TabIndex = 0
		Me.MsgLabel.Text = "aaaa"
		'
		'IconBase
		'
		Me.IconBase.Location = New System.Drawing.Point(20, 20)
		Me.IconBase.Margin = New System.Windows.Forms.Padding(5)
		Me.IconBase.Name = "IconBase"
		Me.IconBase.Size = New System.Drawing.Size(32, 32)
		Me.IconBase.TabIndex = 2
		Me.IconBase.TabStop = False
		'
		'dmyButton
		'
		Me.dmyButton.Location = New System.Drawing.Point(223, 387)
		Me.dmyButton.Margin = New System.Windows.Forms.Padding(5)
		Me.dmyButton.Name = "dmyButton"
		Me.dmyButton.Size = New System.Drawing.Size(45, 25)
		Me.dmyButton.TabIndex = 0
		Me.dmyButton.Text = "Button"
		Me.dmyButton.UseVisualStyleBackColor = True
		'
		'Button1
		'
		Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Button1.Location = New System.Drawing.Point(442, 387)
		Me.Button1.Margin = New System.Windows.Forms.Padding(5)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(75, 25)
		Me.Button1.TabIndex = 3
		Me.Button1.Text = "閉じる"
		Me.Button1.UseVisualStyleBackColor = True
		'
		'Button2
		'
		Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Button2.Location = New System.Drawing.Point(307, 387)
		Me.Button2.Margin = New System.Windows.Forms.Padding(0)
		Me.Button2.Name = "Button2"
		Me.Button2.Size = New System.Drawing.Size(130, 25)
		Me.Button2.TabIndex = 2
		Me.Button2.Text = "ログ出力..."
		Me.Button2.UseVisualStyleBackColor = True
		'
		'ConvLogForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.ClientSize = New System.Drawing.Size(534, 424)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.dmyButton)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.ButtonBase)
		Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(400, 300)
		Me.Name = "ConvLogForm"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.Text = "ConvLogForm"
		Me.ButtonBase.ResumeLayout(False)
		Me.ButtonBase.PerformLayout()
		CType(Me.IconBase, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ButtonBase As System.Windows.Forms.Panel
	Friend WithEvents MsgText As System.Windows.Forms.TextBox
	Friend WithEvents MsgLabel As System.Windows.Forms.Label
	Friend WithEvents IconBase As System.Windows.Forms.PictureBox
	Friend WithEvents dmyButton As System.Windows.Forms.Button
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
