''' <summary>
''' Loads the log into a text box with every CRLF line break doubled, and lets the user copy that
''' text to the clipboard, reporting success or failure by message box.
''' </summary>
Public Class frmDebug
    Private Sub btnCopy_Click(sender As System.Object, e As System.EventArgs) Handles btnCopy.Click
        Try
            Clipboard.SetDataObject(txtDebug.Text)
            MsgBox("Text copied to clipboard")
        Catch ex As Exception
            MsgBox("The text could not be copied to the clipboard. Please try again.", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frmDebug_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Doubling each CRLF pair puts a blank line between entries, so "a\r\nb" shows as "a", a
        ' blank line, then "b"; a bare LF is left unchanged.
        txtDebug.Text = Replace(ReadLog, Chr(13) & Chr(10), Chr(13) & Chr(10) & Chr(13) & Chr(10))

    End Sub
End Class
