''' <summary>
''' Progress window driven by its caller: launchProgress shows it at 0 with a caption, and
''' setProgress moves the bar, calling DoEvents so it repaints during a long task.
''' </summary>
Public Class formProgress
    Private sDoneText As String

    Public Sub launchProgress(ByVal sCaption As String, ByVal sDone As String)
        Me.Text = sCaption
        sDoneText = sDone
        lblProgress.Text = sCaption
        pbProgress.Value = 0
        Me.Show()
        Application.DoEvents()
    End Sub

    Public Sub setProgress(ByVal iPercent As Integer, ByVal sText As String)
        ' Out-of-range values are clamped, so 150 shows a full bar and the stored done text.
        pbProgress.Value = Math.Max(0, Math.Min(100, iPercent))
        If iPercent >= 100 Then
            lblProgress.Text = sDoneText
        ElseIf Not IsNothing(sText) Then
            lblProgress.Text = sText
        End If
        Application.DoEvents()
    End Sub

    Public Sub closeProgress()
        Me.Close()
    End Sub
End Class
