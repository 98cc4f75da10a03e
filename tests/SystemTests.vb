' The firewall buttons and the About window, with the Windows stand-ins (stubs/com) beside the program.
Public Class SystemTests
    <Fact>
    Public Sub FirewallInfoFromLoginAndHelpMenu()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers
                       Dim f As New FrmLogin
                       f.Show()
                       ' The firewall button sits in the options panel, so the panel is opened
                       ' first.
                       f.btnOptions.PerformClick()
                       f.btnFirewall.PerformClick()
                       Dim main = s.LogIn("alice", "secret")
                       main.firewallInfoToolStripMenuItem.PerformClick()
                       ' One report comes from the login window and one from the Help menu, and
                       ' both must start with the same firewall status text.
                       Assert.Equal(2, a.Said.Count)
                       Assert.All(a.Said, Sub(t) Assert.StartsWith("Windows Firewall Enabled: False" & vbCrLf & "--------------------" & vbCrLf & "Checking for other installed firewalls...", t))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AddToFirewallExceptions()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   ' No Lookup is started, so the exceptions button needs no server.
                   Using a As New Answers
                       Dim f As New FrmLogin
                       f.Show()
                       f.btnOptions.PerformClick()
                       f.btnExceptions.PerformClick()
                       Assert.Empty(a.Said)
                       ' The asserts read the Windows Firewall manager's authorized applications
                       ' through its HNetCfg.FwMgr COM object. They expect an enabled "Desktop
                       ' Checker" entry for desktopchecker.exe in the startup folder.
                       Dim added As IEnumerable(Of Object) = CreateObject("HNetCfg.FwMgr").LocalPolicy.CurrentProfile.AuthorizedApplications
                       Assert.Contains(added, Function(app) app.Name = "Desktop Checker" AndAlso app.ProcessImageFileName = Application.StartupPath & "\desktopchecker.exe" AndAlso app.Enabled)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsVersionAndAddressAndOpensTheLog()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim about As frmAbout = Nothing
                   Using s As New Lookup("alice;secret;1;100;40;0;0"),
                         a As New Answers(Function(f, t)
                                              If TypeOf f IsNot frmAbout Then Return Nothing
                                              about = DirectCast(f, frmAbout)
                                              ' When the About window appears, the callback keeps
                                              ' it and hands Answers.Later a double-click on its
                                              ' version label. The last message must then be
                                              ' "Debug Info".
                                              Return Answers.Later(f, Sub() Ui.Raise(about.lblVersion, "OnDoubleClick"))
                                          End Function)
                       Dim main = s.LogIn("alice", "secret")
                       main.aboutLanritixToolStripMenuItem.PerformClick()
                       Assert.Equal("Version 6.1", about.lblVersion.Text)
                       ' The About window must show the same address getMacAddress returns.
                       Assert.Equal(getMacAddress(), about.lblMac.Text)
                       Assert.Equal("Debug Info", a.Said.Last())
                   End Using
               End Sub)
    End Sub
End Class
