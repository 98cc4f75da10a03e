''' <summary>
''' Opening the login window shows its login panel and "Version 6.1", with the options panel hidden.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub LoginWindowOpensWithItsPanel()
        Ui.Run(Sub()
                   Dim f As New FrmLogin
                   f.Show()
                   Application.DoEvents()
                   Assert.True(f.panelLogin.Visible)
                   Assert.Equal("Version 6.1", f.lblVersion.Text)
                   Assert.False(f.PanelOptions.Visible)
               End Sub)
    End Sub
End Class
