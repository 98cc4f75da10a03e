''' <summary>
''' Drives the login window against a Lookup process seeded with account lines and checks what the
''' program shows or says. Each test runs its body through Ui.Run and resets settings, then starts a
''' Lookup with its accounts text. An Answers collects the program's messages in Said, and the
''' asserts read that list. LoginTests covers one good login and two refused ones. LoginOptionTests
''' covers an unreachable server, the free-trial button, remembered proxy options, the debug log and
''' the update offer. Lookup.LogIn sets globals.Frm to Nothing first, so a non-Nothing result means
''' the main window opened during that call.
''' </summary>
Public Class LoginTests
    ''' <summary>
    ''' Fields are split by ";". Alice's third field is 1 and carol's is 0, and only carol's login
    ''' gives the inactive message. Alice's 100 and 40 are the TPS and MPS balances the first test
    ''' reads from the main window.
    ''' </summary>
    Const Accounts As String = "alice;secret;1;100;40;0;0" & vbLf & "carol;secret;0;5;5;0;0" & vbLf

    <Fact>
    Public Sub LoginOpensMainWindowWithBalances()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Using s As New Lookup(Accounts), a As New Answers
                       Dim main = s.LogIn("alice", "secret")
                       Assert.NotNull(main)
                       Assert.True(main.Visible)
                       Assert.Equal("100 credits", main.lblTPSCreditsBalance.Text)
                       Assert.Equal("40 credits", main.lblMpsCreditsBalance.Text)
                       ' A good login must raise no message at all, so any prompt on the way would
                       ' fail here.
                       Assert.Empty(a.Said)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordAndInactiveAccountEachGiveTheirMessage()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Using s As New Lookup(Accounts), a As New Answers
                       ' The two refusals run in this order, so the message at Said(0) belongs to
                       ' the wrong password and the one at Said(1) to the inactive account.
                       Assert.Null(s.LogIn("alice", "wrong"))
                       Assert.Null(s.LogIn("carol", "secret"))
                       Assert.Equal(2, a.Said.Count)
                       Assert.Contains("wrong Password", a.Said(0))
                       Assert.Contains("inactive", a.Said(1))
                   End Using
               End Sub)
    End Sub
End Class

Public Class LoginOptionTests
    Const Accounts As String = "alice;secret;1;100;40;0;0" & vbLf

    <Fact>
    Public Sub UnreachableServerSaysSo()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim s As New Lookup(Accounts)
                   ' Dispose kills the process, but Port keeps its number, so LogIn points the
                   ' proxy at a port nobody answers. The program must then report that it cannot
                   ' reach the server, not blame the password.
                   s.Dispose()
                   Using a As New Answers
                       Assert.Null(s.LogIn("alice", "secret"))
                       Assert.Contains(a.Said, Function(t) t.Contains("Cannot reach"))
                       Assert.DoesNotContain(a.Said, Function(t) t.Contains("wrong Password"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub FreeTrialLogsInByTheMachineAddress()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   ' The only account is named by getMacAddress with the password sMacPassword, so
                   ' the free-trial button can only log in by sending those two values.
                   Using s As New Lookup(getMacAddress() & ";" & sMacPassword & ";1;10;10;0;0" & vbLf), a As New Answers
                       globals.Frm = Nothing
                       Dim f As New FrmLogin
                       f.Show()
                       ' The proxy is set after the window is shown and before the click, so the
                       ' free-trial login goes to this Lookup.
                       s.SetProxy(f)
                       Assert.True(f.btnFreeTrial.Visible)
                       f.btnFreeTrial.PerformClick()
                       Assert.NotNull(globals.Frm)
                       Assert.Equal("10 credits", globals.Frm.lblTPSCreditsBalance.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ProxyOptionsAreRememberedAndUsedByEnterInThePasswordBox()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Using s As New Lookup(Accounts), a As New Answers
                       Dim first As New FrmLogin
                       first.Show()
                       s.SetProxy(first)
                       ' The first window is disposed once its proxy options are set, so the
                       ' second window can only show them if they were saved outside the form.
                       first.Dispose()
                       globals.Frm = Nothing
                       Dim f As New FrmLogin
                       f.Show()
                       Assert.Equal("127.0.0.1", f.txtProxy.Text)
                       Assert.Equal(CStr(s.Port), f.txtProxyPort.Text)
                       Assert.False(f.chkDefaultProxy.Checked)
                       f.txtLogin.Text = "alice"
                       f.txtPassword.Text = "secret"
                       ' ChrW(13) is Enter, so the login must start from the password box's key
                       ' handler without btnOK being clicked.
                       Ui.Raise(f.txtPassword, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                       Assert.NotNull(globals.Frm)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DebugModeLogsRequestsShownByTheVersionLabel()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim shown As String = Nothing
                   ' Returning Nothing lets the window go on as it would. The callback only copies
                   ' the debug window's text when that window appears.
                   Using s As New Lookup(Accounts), a As New Answers(Function(f, t)
                                                                        If TypeOf f Is frmDebug Then shown = DirectCast(f, frmDebug).txtDebug.Text
                                                                        Return Nothing
                                                                    End Function)
                       Assert.NotNull(s.LogIn("alice", "secret", debug:=True))
                       Ui.Raise(fLogin.lblVersion, "OnDoubleClick")
                       ' The debug log holds requests in encrypted form, so the expected
                       ' method-name fragments are passed through Encrypt before they are searched
                       ' for. Both the Login request and the dc_version request must be in it.
                       Assert.Contains(Encrypt("<methodName>Login</methodName>"), shown)
                       Assert.Contains(Encrypt("<methodName>dc_version</methodName>"), shown)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub NewerServedVersionOpensTheUpdateWindow()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim offered As String = Nothing
                   ' The two extra values reach the service as arguments. 9.9 is above the 6.1 the
                   ' login window shows, so the login must open frmUpdate with this location as
                   ' its file name.
                   Using s As New Lookup(Accounts, version:="9.9", location:="http://127.0.0.1/setup.exe"),
                         a As New Answers(Function(f, t)
                                              If TypeOf f Is frmUpdate Then offered = DirectCast(f, frmUpdate).sFilename
                                              Return Nothing
                                          End Function)
                       Assert.NotNull(s.LogIn("alice", "secret"))
                       Assert.Equal("http://127.0.0.1/setup.exe", offered)
                   End Using
               End Sub)
    End Sub
End Class
