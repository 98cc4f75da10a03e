''' <summary>
''' Tip dialog: OK and Continue set the shared blTipResult to True, Cancel sets it False, and both
''' then close the form.
''' </summary>
Public Class frmTip
    Public Link As String

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click, btnContinue.Click
        blTipResult = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        blTipResult = False
        Me.Close()
    End Sub

    Private Sub txtTip_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles txtTip.LinkClicked
        Try
            ' A failure to start Link is swallowed, so the click then does nothing.
            System.Diagnostics.Process.Start(Link)
        Catch ex As Exception
        End Try
    End Sub
End Class
