''' <summary>
''' Update dialog: Download passes sFilename to Process.Start and ignores any exception; Close shuts
''' the window.
''' </summary>
Public Class frmUpdate
    Public sFilename As String

    Private Sub btnDownload_Click(sender As System.Object, e As System.EventArgs) Handles btnDownload.Click
        Try
            System.Diagnostics.Process.Start(sFilename)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
