''' <summary>
''' Shared helpers for conversion results. ShowResultMessage reports the outcome in a plain message
''' box, or in a modal ConvLogForm when there are log lines. JobFileClear sends a job file's
''' intermediate and log companions to the recycle bin. The two methods share no state.
''' </summary>
Public Class ConvCommon
#Region " 共通メソッド "

	''' <summary>
	''' 変換結果メッセージ
	''' </summary>
	''' <param name="OwnerForm">所有元フォーム</param>
	''' <param name="Title">タイトル</param>
	''' <param name="File">変換結果ファイル</param>
	''' <param name="ResultFlag">結果状況</param>
	''' <param name="Log">ログ</param>
	''' <remarks></remarks>
	Public Shared Sub ShowResultMessage(OwnerForm As Form, Title As String, File As String, ResultFlag As Boolean, Log As List(Of String))
		If (Log.Count > 0) Then
			' Log あり
			Dim Msg As String = ""
			Dim Icon As Drawing.Icon = Nothing
			If (ResultFlag) Then
				' True pairs resource 529 with the Information icon and False pairs 530 with
				' Warning, matching the no-log branch below.
				Msg = File & My.Resources._Common("529")
				Icon = Drawing.SystemIcons.Information
			Else
				Msg = File & My.Resources._Common("530")
				Icon = Drawing.SystemIcons.Warning
			End If
			' The default save name is File plus resource 1029, the same string the save dialog
			' uses as its default extension.
			Dim frm As New GarroLor.ConvLogForm(OwnerForm, Title, File & My.Resources._Common("1029"), Msg, Log, Icon)
			frm.TopMost = True
			frm.ShowDialog()
			' A form shown with ShowDialog is not disposed when it closes, so it is released here.
			frm.Dispose()
		Else
			' Log なし
			If (ResultFlag) Then
				MessageBox.Show(File & My.Resources._Common("529"), Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
			Else
				BasicTool.WarningMessage(Title, File & My.Resources._Common("530"))
			End If
		End If
	End Sub

	''' <summary>
	''' ジョブファイルに紐づく中間ファイルおよびログファイルの破棄を行う
	''' </summary>
	''' <param name="JobFile">ジョブファイル名</param>
	''' <remarks></remarks>
	Public Shared Sub JobFileClear(JobFile As String)
		If (My.Computer.FileSystem.FileExists(JobFile)) Then
			Dim DirPath As String = System.IO.Path.GetDirectoryName(JobFile)
			' Resource 35 is appended only when it is missing, so it is never doubled before the
			' names are joined.
			If (Not DirPath.EndsWith(My.Resources._Common("35"))) Then DirPath &= My.Resources._Common("35")
			Dim FileName As String = System.IO.Path.GetFileNameWithoutExtension(JobFile)
			Dim TmpFile As String = DirPath & FileName & My.Resources._Common("343")
			Dim LogFile As String = DirPath & FileName & My.Resources._Common("1033")
			' Both companions share the job file's base name, and each is removed only if present;
			' the job file itself stays.
			If (My.Computer.FileSystem.FileExists(TmpFile)) Then
				' 中間ファイル削除（リサイクルへの移動）
				My.Computer.FileSystem.DeleteFile(TmpFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
			End If
			If (My.Computer.FileSystem.FileExists(LogFile)) Then
				' Log ファイル削除（リサイクルへの移動）
				My.Computer.FileSystem.DeleteFile(LogFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
			End If
		End If
	End Sub

#End Region

End Class
