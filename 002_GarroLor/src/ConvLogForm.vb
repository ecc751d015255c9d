''' <summary>
''' Modal window that shows a message, an icon and log lines, and lets the user save the lines to a
''' text file. Tag acts as a load-state flag: Load sets it, Shown clears it, and FormClosing refuses
''' to close while it is set. pLoged records whether the log was saved. Closing without saving asks
''' about exporting first, while the close button marks the log as handled and skips that prompt.
''' </summary>
Public Class ConvLogForm
	' フォーム設定
	Private pForm As Form		' 親フォーム
	Private pTitle As String		' タイトル
	Private pLogFile As String		' デフォルトのLogファイル
	Private pMsg As String			' メッセージ
	Private pLog As List(Of String)		' ログ
	Private pIcon As Drawing.Icon = Drawing.SystemIcons.Information	' アイコン
	Private pLogExportTitle As String	' Log 出力用タイトル
	Private pLoged As Boolean			' Log 出力済フラグ

	''' <summary>
	''' ログデータ表示フォーム
	''' </summary>
	''' <param name="OwnerForm">親フォーム</param>
	''' <param name="Title">タイトル</param>
	''' <param name="LogFile">Log 出力用デフォルトファイル名</param>
	''' <param name="Msg">メッセージ</param>
	''' <param name="Log">ログデータ</param>
	''' <param name="MessageIcon">アイコン</param>
	''' <remarks></remarks>
	Public Sub New(OwnerForm As Form, Title As String, LogFile As String, Msg As String, Log As List(Of String), MessageIcon As Drawing.Icon, Optional LogCommon As Boolean = False)
		' この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		' 初期化を InitializeComponent() 呼び出しの後で追加します。
		pTitle = Title
		pLogFile = LogFile
		pMsg = Msg
		pLog = Log
		pIcon = MessageIcon
		pForm = OwnerForm
		' LogCommon only picks the resource title that prefixes the save dialog's filter and title
		' and the close prompt.
		If (LogCommon) Then
			' 汎用メッセージ
			pLogExportTitle = My.Resources._Common("524")
		Else
			' 変換メッセージ
			pLogExportTitle = My.Resources._Common("525")
		End If
	End Sub

	''' <summary>
	''' Logファイル出力処理を行う
	''' </summary>
	''' <remarks></remarks>
	Private Function ExportLogFile() As Boolean
		Dim Ret As Boolean = False
		Dim dlg As New SaveFileDialog()
		dlg.AddExtension = True
		dlg.AutoUpgradeEnabled = True
		dlg.CheckFileExists = False
		dlg.CheckPathExists = False
		dlg.CreatePrompt = False
		dlg.DefaultExt = My.Resources._Common("1029")
		dlg.FileName = System.IO.Path.GetFileName(pLogFile)
		dlg.Filter = pLogExportTitle & My.Resources._Common("1030")
		dlg.InitialDirectory = System.IO.Path.GetDirectoryName(pLogFile)
		dlg.OverwritePrompt = True
		dlg.RestoreDirectory = True
		dlg.ShowHelp = False
		dlg.SupportMultiDottedExtensions = True
		dlg.Title = pLogExportTitle & My.Resources._Common("1031")
		dlg.ValidateNames = True
		' Returns True only after the file is written; a cancelled dialog returns False and leaves
		' pLoged unchanged.
		If (dlg.ShowDialog = Windows.Forms.DialogResult.OK) Then
			Using sw As New System.IO.StreamWriter(dlg.FileName, False, System.Text.Encoding.GetEncoding(My.Resources._Common("1032")))
				' Log書込み
				sw.WriteLine(My.Resources._Common("533") & Now.ToString(My.Resources._Common("528")))
				sw.WriteLine("")
				For Each s As String In pLog
					sw.WriteLine(s)
				Next
				sw.Close()
			End Using
			pLoged = True
			Ret = True
		End If
		dlg.Dispose()
		Return Ret
	End Function

	Private Sub FormClosingEventHandler(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
		If (Me.Tag.ToString() <> "") Then
			e.Cancel = True
		Else
			If (Not pLoged) Then
				' Log 未出力の状態で閉じようとしている場合
				If (MessageBox.Show(pLogExportTitle & My.Resources._Common("526"), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
					' If the user agrees to export but then cancels the dialog, the close is
					' cancelled so the log is not lost.
					If (Not ExportLogFile()) Then e.Cancel = True
				End If
			End If
			' This is reset after every close attempt that gets past the Tag check, so a cancelled
			' close asks again next time.
			pLoged = False
		End If
	End Sub

	Private Sub LogForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Me.Tag = "FORM_LOADED"
		Me.Text = pTitle
		Me.Icon = BasicTool.FormIcon

		' ダミーフォーカスボタン移動
		dmyButton.Top = -dmyButton.Height * 2
		' The button is moved twice its own size off the top-left, so it can hold focus without
		' being seen.
		dmyButton.Left = -dmyButton.Width * 2

		' Msg 設定
		MsgLabel.Text = pMsg

		' Icon 設定
		Dim bmp As New Drawing.Bitmap(IconBase.Width, IconBase.Height)
		Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
		g.DrawIcon(pIcon, 0, 0)
		g.Dispose()
		IconBase.Image = bmp

		' Log 表示
		Dim sText As String = ""
		If (pLog.Count > 0) Then
			For Each s As String In pLog
				sText &= s & vbCrLf
			Next
		End If
		MsgText.Text = sText
		MsgText.SelectionStart = 0

		' 親フォームに対して中央にする
		Me.Top = pForm.Top + CInt((pForm.Height - Me.Height) / 2)
		Me.Left = pForm.Left + CInt((pForm.Width - Me.Width) / 2)

		' Log 未出力としておく
		pLoged = False
	End Sub

	Private Sub ConvLogForm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
		Select Case e.KeyCode
			Case Keys.Escape
				e.Handled = True
				e.SuppressKeyPress = True
				Me.Close()
		End Select
	End Sub

	Private Sub ConvLogForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
		If (Me.Tag.ToString() = "FORM_LOADED") Then
			Me.Tag = ""
			Me.Focus()
			' TopMost is dropped after the first show, so the window raised by ShowResultMessage
			' does not stay above others.
			Me.TopMost = False
			Me.BringToFront()
			' ダミーフォーカスボタン選択状態へ
			dmyButton.Select()
		End If
	End Sub

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		' 閉じる
		pLoged = True
		Me.Close()
	End Sub

	Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
		' ログ出力
		ExportLogFile()
	End Sub
End Class
