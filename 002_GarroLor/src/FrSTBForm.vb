Option Strict Off
Option Explicit On

''' <summary>
''' The conversion dialog: once shown it runs the ST-Bridge 1.4 import with itself as the owner of
''' the progress form, hands the result and the messages to ConvData, and closes.
''' </summary>
Public Class FrSTBForm
    Inherits Form

    Private ReadOnly autoConvert As Boolean

    ''' <param name="autoConvertFlag">True: the import starts as soon as the dialog shows, and the dialog closes after it.</param>
    Public Sub New(ByVal autoConvertFlag As Boolean)
        autoConvert = autoConvertFlag
        Text = StbConvert.ConvData.ConvFormCaption
        FormBorderStyle = FormBorderStyle.FixedDialog
        ShowInTaskbar = False
        Size = New Size(400, 120)
        If StbConvert.ConvData.ParentFormFlag Then
            ' Centred on the caller's window.
            StartPosition = FormStartPosition.Manual
            Location = New Point(StbConvert.ConvData.ParentFormLeft + (StbConvert.ConvData.ParentFormWidth - Width) \ 2,
                                 StbConvert.ConvData.ParentFormTop + (StbConvert.ConvData.ParentFormHeight - Height) \ 2)
        Else
            StartPosition = FormStartPosition.CenterScreen
        End If
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        If autoConvert Then
            RunConversion()
            Close()
        End If
    End Sub

    ''' <summary>Runs the import and sets ConvertResult and ConvLog from it.</summary>
    Private Sub RunConversion()
        StbConvert.ConvData.ConvertResult = False
        StbConvert.ConvData.ConvLog = New List(Of String)
        Dim failure As String = Nothing
        Try
            FromSTB14.OnStb14Clicked(Me)
        Catch ex As Exception
            ' A step that fails ends the import; its message closes the log.
            failure = ex.Message
            GaugeProgress.GaugeClose()
            Cursor = Cursors.Default
        End Try
        If FromSTB14.g_strErrMsg IsNot Nothing Then StbConvert.ConvData.ConvLog.AddRange(FromSTB14.g_strErrMsg)
        If failure IsNot Nothing Then StbConvert.ConvData.ConvLog.Add(failure)
        StbConvert.ConvData.ConvertResult = FromSTB14.g_ImportComplete AndAlso failure Is Nothing
    End Sub

End Class
