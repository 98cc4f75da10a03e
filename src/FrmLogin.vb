Imports System.IO

''' <summary>
''' Login window that gathers credentials and proxy options and saves the username and proxy fields
''' to the DesktopChecker/Preferences settings as each is validated. It signs in by typed login or
''' by MAC address, and on success hands control to a FrmTPSCheck window while this form hides
''' itself.
''' </summary>
Public Class FrmLogin
    Private mouseOffset As Point
    Private isMouseDown As Boolean = False
    Private blLoad As Boolean = True ' So we don't run the checkedchange subs from Form_Load.
    

    ''' <summary>
    ''' Entry point. STAThread is required for Windows Forms and for the Clipboard.SetText call in
    ''' ProcessLogin's error path.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New FrmLogin)
    End Sub

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The offset is the negated click position inside the client area, pushed further out
            ' by the window frame and caption. Adding it to the screen cursor position in
            ' MouseMove then gives the form's top-left corner. Example: a click at client (100,20)
            ' with a 4x4 border and a 23-pixel caption gives (-104,-47). A cursor at screen
            ' (500,300) then places the form at (396,253).
            mouseOffset = New Point(-e.X - SystemInformation.FrameBorderSize.Width, -e.Y - SystemInformation.CaptionHeight - SystemInformation.FrameBorderSize.Height)
            isMouseDown = True
        End If
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Only a left-button release ends the drag, matching the button that started it in
            ' MouseDown.
            isMouseDown = False
        End If
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Dragging stays active from a left MouseDown until the matching MouseUp, so the form
        ' follows the cursor in between.
        If isMouseDown Then
            Dim mousePos As Point = Control.MousePosition
            mousePos.Offset(mouseOffset.X, mouseOffset.Y)
            Me.Location = mousePos
        End If
    End Sub

    ''' <summary>
    ''' Runs one login attempt. It empties debug.dat, copies the form's options into shared fields,
    ''' builds the web proxy, writes diagnostics in debug mode, and then calls Login. Any exception
    ''' escaping this sequence ends in the error dialog below instead of propagating.
    ''' </summary>
    Private Sub ProcessLogin()

        '' following first line is to allow a sub to log into debug.dat
        '' for bug sourcing we want to start the log file anew.
        Try
            Dim fs As StreamWriter
            ' Passing False for append truncates the file, so opening and closing it leaves
            ' debug.dat empty for this attempt. Errors here are swallowed so a locked or read-only
            ' file cannot block the login.
            fs = New System.IO.StreamWriter(Application.StartupPath & "\debug.dat", False)
            fs.Close()
        Catch ex As Exception

        End Try

        Try

            blUseSSL = True
            blDebugMode = chkDebug.Checked

            sProxy = txtProxy.Text
            sProxyPort = txtProxyPort.Text
            sProxyUser = txtProxyUser.Text
            sProxyPassword = txtProxyPass.Text
            blDefaultProxy = chkDefaultProxy.Checked

            lblChecking.Text = "loading proxy settings"
            lblChecking.Visible = True
            ' DoEvents lets the status label repaint before the blocking proxy and network work
            ' runs on the UI thread.
            Application.DoEvents()

            ' There are three outcomes. With the default-proxy box ticked, the system proxy is
            ' used. With an empty proxy host, oWebProxy becomes Nothing. Otherwise the proxy is
            ' built from "host:port" with local addresses bypassed. For example, host
            ' "proxy.local" with port "8080" gives "proxy.local:8080".
            If blDefaultProxy = False Then
                If Len(sProxy) = 0 Then
                    oWebProxy = Nothing
                    Log("LOGIN: no proxy used", True)
                Else
                    Try
                        Dim oWebProxy1 As New System.Net.WebProxy(sProxy & ":" & sProxyPort, True)
                        ' Credentials are attached only when a proxy user name is given; the
                        ' password alone is ignored.
                        If Len(sProxyUser) <> 0 Then
                            Dim myNetworkCredential As New System.Net.NetworkCredential(sProxyUser, sProxyPassword)
                            oWebProxy1.Credentials = myNetworkCredential
                        End If
                        oWebProxy = oWebProxy1
                        Log("LOGIN: Proxy used", True)
                    Catch ex As Exception
                        If blDebugMode Then
                            Log("LOGIN: Error proxy used, setting proxy to nothing", True)
                            Log(ex.ToString, False)
                        End If
                        ' If building the proxy fails, oWebProxy falls back to Nothing rather than
                        ' aborting the login.
                        oWebProxy = Nothing
                    End Try

                End If
            Else
                Log("LOGIN: default proxy used", True)
                ' GetSystemWebProxy returns the proxy configured in the current user's system
                ' settings.
                oWebProxy = System.Net.WebRequest.GetSystemWebProxy
            End If

            ' The process list and firewall details are logged only when the debug box is ticked.
            If blDebugMode Then
                Log(GetProcessList, False)
                Log("Firewall INFO:", False)
                DumpFirewallInfo()
            End If

            Application.DoEvents()

            lblChecking.Text = "checking user"
            lblChecking.Visible = True
            Application.DoEvents()

            Login()

            lblChecking.Visible = False
            Me.Cursor = Cursors.Default


        Catch ex As Exception
            lblChecking.Visible = False
            Log("ERROR LOGIN:" & vbNewLine & ex.ToString, True)
            Me.Cursor = Cursors.Default
            lblChecking.Text = "Login error"
            lblChecking.Visible = True

            ' Answering Yes copies the full exception text so it can be pasted elsewhere;
            ' answering No just closes the dialog.
            If MsgBox("Unfortunately an error has occured." & vbNewLine & _
                      "Please contact Selrarex on 01632 960123." & vbNewLine & _
                      "Press `YES` to copy the error message below in your clipboard. " & vbNewLine & vbNewLine & _
                      "Error message: " & vbNewLine & vbNewLine & ex.ToString, vbYesNo, sAppName) = vbYes Then
                Clipboard.SetText(ex.ToString)
                MsgBox("Error message saved in your clipboard." & vbNewLine & "Please paste it into an email to sales@vendor.example.", vbExclamation, sAppName)
            End If


            Application.DoEvents()
        End Try

    End Sub

    ''' <summary>
    ''' Sends the credentials, then reads LoginStatus, ErrorCode and ErrorDescription after
    ''' ProcessXmlResponse has handled the reply. The branches are checked in order: success, a
    ''' server error description, no reply at all, and otherwise wrong details. A reply carrying an
    ''' error description therefore reports that error even if the communication flag is also set.
    ''' </summary>
    Private Sub Login()

        Dim xmlOut As New Xml.XmlDocument
        Dim bCommError As Boolean = False
        Dim MACADD As String = Nothing

        Log("Login attempt", False)

        ' In MAC mode the identifier is the machine's MAC address paired with sMacPassword.
        ' Otherwise the typed login and password are used; in both cases the two values are joined
        ' with a semicolon.
        If blUsingMacAddress Then
            MACADD = getMacAddress
            xmlOut = Data.SendData(sXMLUrl, "Login", MACADD & ";" & sMacPassword, 30000)
        Else
            xmlOut = Data.SendData(sXMLUrl, "Login", txtLogin.Text & ";" & txtPassword.Text, 30000)
        End If

        ' The flag is captured before ProcessXmlResponse runs, because a missing reply (Nothing)
        ' is the only signal of a communication failure.
        bCommError = IsNothing(xmlOut)
        ProcessXmlResponse(xmlOut)

        If Len(ErrorDescription) <> 0 Then
            Log("Error " & ErrorCode & vbNewLine & ErrorDescription, False)
        End If

        If LoginStatus = True Then
            CheckForUpdates()

            If blUsingMacAddress Then
                Data.User = MACADD
                Data.Password = sMacPassword
            Else
                Data.User = txtLogin.Text
                Data.Password = txtPassword.Text
                ' Overwriting MCT with "--" after a typed login means the MCT comparison in
                ' CheckFreeTrialEligible no longer matches this machine's MAC address, unless
                ' getMacAddress returns that same text.
                SaveSetting("DesktopChecker", "Preferences", "MCT", "--")
            End If

            Log("Try creating frmTPSCheck", False)
            Frm = New FrmTPSCheck
            Frm.lblTPSCreditsBalance.Text = TpsBalanceDisplay
            Frm.lblMpsCreditsBalance.Text = MpsBalanceDisplay
            Frm.Text = "LanriTix - v" & sBuildVersion

            ' The form is hidden rather than closed because it is the form passed to
            ' Application.Run; closing it would end the message loop and the application.
            Me.Hide()
            Log("Try showing main form", False)
            Frm.Show()

            Log("Main form showed", False)
        ElseIf Len(ErrorDescription) Then
            If ErrorCode = -1 Then ' Inactive
                Call MsgBox(ErrorDescription)
                Log("LOGIN PROBLEM: Inactive", False)
            Else
                Call MsgBox("We are unable to authenticate your details. Please try again or contact Selrarex on 01632 960123.", vbExclamation, sAppName)
                Log("LOGIN PROBLEM: " & ErrorDescription, False)
            End If

        ElseIf bCommError Then
            Log("Communication breakdown", False)
            Call MsgBox("Cannot reach Selrarex webserver." & vbNewLine & "Please check your connection status, proxy settings and firewall settings.", vbExclamation, sAppName)
        Else
            Log("Wrong login details", False)
            Call MsgBox("You have entered a wrong Login or wrong Password, please try again.", vbExclamation, sAppName)
        End If
    End Sub

    ''' <summary>
    ''' The machine is eligible when the Username setting is missing, which returns the sentinel
    ''' default u; the current MAC is then stored as MCT. It is also eligible when a stored MCT
    ''' equals the current MAC. The result then drives the panel layout.
    ''' </summary>
    Private Sub CheckFreeTrialEligible()

        Dim u As String = "!£$%^&*()~@¬IcKjJCVeJiooKX5Awqw="
        Dim h As String = getMacAddress()
        Dim s As String = getMacAddress()

        blFreeTrialEligible = False

        If GetSetting("DesktopChecker", "Preferences", "Username", u) = u Then
            SaveSetting("DesktopChecker", "Preferences", "MCT", getMacAddress)
            blFreeTrialEligible = True
        Else
            If GetSetting("DesktopChecker", "Preferences", "MCT", "") = h Then
                blFreeTrialEligible = True
            End If
        End If

        btnFreeTrial.Visible = blFreeTrialEligible

        If blFreeTrialEligible Then
            PanelFreeTrial.Visible = True
            PanelCopyright.Top = PanelFreeTrial.Top + PanelFreeTrial.Height
        Else
            PanelFreeTrial.Visible = False
            PanelCopyright.Top = PanelFreeTrial.Top
        End If

        Me.panelLogin.Height = PanelCopyright.Top + PanelCopyright.Height
        Me.PanelOptions.Top = Me.panelLogin.Height + Me.panelLogin.Top + 15

    End Sub

    ''' <summary>
    ''' Restores the saved settings into the controls and sizes the window. This runs while blLoad
    ''' is True, so CheckedChanged handlers triggered here save nothing.
    ''' </summary>
    Private Sub FrmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        Dim u As String
        Dim sPPassword As String
        Dim sPPort As String
        Dim sPUser As String
        Dim sProxy As String
        Dim sDefaultProxy As String

        ' A shared reference to this form is stored for use outside the class.
        fLogin = Me

        Me.Height = panelLogin.Top + panelLogin.Height + 60
        ' check if free trial eligible
        CheckFreeTrialEligible()

        PanelOptions.Visible = False

        lblCopyright.Text = "Copyright © " & Now.Year & " Selrarex Ltd"

        u = GetSetting("DesktopChecker", "Preferences", "Username", "")
        sPPassword = GetSetting("DesktopChecker", "Preferences", "ProxyPassword", "")
        sPPort = GetSetting("DesktopChecker", "Preferences", "ProxyPort", "")
        sPUser = GetSetting("DesktopChecker", "Preferences", "ProxyUser", "")
        sProxy = GetSetting("DesktopChecker", "Preferences", "Proxy", "")
        sDefaultProxy = GetSetting("DesktopChecker", "Preferences", "DefaultProxy", "")

        txtLogin.Text = u
        txtProxyPass.Text = sPPassword
        txtProxyPort.Text = sPPort
        txtProxyUser.Text = sPUser
        txtProxy.Text = sProxy
        ' Setting Checked raises chkSSL_CheckedChanged, but blLoad is still True so nothing is
        ' saved or recoloured. That is why the neutral colours are set explicitly on the next
        ' lines.
        chkSSL.Checked = True       ' must remain a hidden function.

        chkSSL.BackColor = Color.White
        chkSSL.ForeColor = Color.Black

        ' The height is recomputed here because CheckFreeTrialEligible has changed panelLogin's
        ' height since the first sizing.
        Me.Height = panelLogin.Top + panelLogin.Height + 60

        ' Only the exact value "Y" selects the default proxy; any other stored value, including an
        ' absent one, leaves the manual proxy fields editable.
        If sDefaultProxy = "Y" Then
            chkDefaultProxy.Checked = True
            txtProxy.Enabled = False
            txtProxyPass.Enabled = False
            txtProxyPort.Enabled = False
            txtProxyUser.Enabled = False

        Else
            chkDefaultProxy.Checked = False
            txtProxy.Enabled = True
            txtProxyPass.Enabled = True
            txtProxyPort.Enabled = True
            txtProxyUser.Enabled = True
        End If

        lblVersion.Text = "Version " & sBuildVersion
        lblRev.Text = sRev

        KillRogueExcel()


        ' When a username was remembered, focus goes straight to the password box.
        If Len(txtLogin.Text) Then
            txtPassword.Select()
        End If
        blLoad = False ' We are no more in Form_Load call from this point.

    End Sub
#Region "text and object validation"

    Private Sub TxtLogin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogin.Validated
        Try
            ' The username is saved when the box loses focus after validation; storage errors are
            ' ignored.
            SaveSetting("DesktopChecker", "Preferences", "Username", txtLogin.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TxtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
        ' Character 13 is Enter. Unlike btnOK_Click, this does not set blUsingMacAddress, so the
        ' mode from the previous attempt stays in effect.
        If Asc(e.KeyChar) = 13 Then
            Try
                ProcessLogin()
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub chkSSL_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSSL.CheckedChanged
        ' Changes are saved only after Form_Load has finished. When unticked, the box is shown in
        ' red and yellow.
        If Not blLoad Then
            If chkSSL.Checked = False Then
                Try
                    SaveSetting("DesktopChecker", "Preferences", "SSL", "N")
                Catch ex As Exception
                End Try
                chkSSL.BackColor = Color.Red
                chkSSL.ForeColor = Color.Yellow
            Else
                Try
                    SaveSetting("DesktopChecker", "Preferences", "SSL", "Y")
                Catch ex As Exception
                End Try

                chkSSL.BackColor = Color.White
                chkSSL.ForeColor = Color.Black
            End If
        End If
    End Sub

    Private Sub txtProxy_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProxy.Validated
        Try
            ' Each proxy field is written to its own key as soon as it is validated, and read back
            ' in FrmLogin_Load.
            SaveSetting("DesktopChecker", "Preferences", "Proxy", txtProxy.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtProxyUser_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProxyUser.Validated
        Try
            SaveSetting("DesktopChecker", "Preferences", "ProxyUser", txtProxyUser.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtProxyPort_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProxyPort.Validated
        Try
            SaveSetting("DesktopChecker", "Preferences", "ProxyPort", txtProxyPort.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtProxyPass_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProxyPass.Validated
        Try
            SaveSetting("DesktopChecker", "Preferences", "ProxyPassword", txtProxyPass.Text)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "button actions"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' MAC-address login is chosen only when the machine is eligible for the free trial and the
        ' login box is empty.
        If blFreeTrialEligible = True AndAlso Len(txtLogin.Text) = 0 Then
            blUsingMacAddress = True
        Else
            blUsingMacAddress = False
        End If
        ProcessLogin()
    End Sub

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        ' The button caption doubles as the expanded/collapsed state, so changing either caption
        ' string breaks the toggle. The window height is the bottom of the visible panel plus 60.
        If btnOptions.Text = "options v" Then
            PanelOptions.Visible = True
            Me.Height = PanelOptions.Top + PanelOptions.Height + 60
            btnOptions.Text = "options ^"
        Else
            btnOptions.Text = "options v"
            PanelOptions.Visible = False
            Me.Height = panelLogin.Top + panelLogin.Height + 60
        End If
    End Sub

    ''' <summary>
    ''' End stops the process at once, without raising the forms' closing events.
    ''' </summary>
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        End
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FindOpenExcelDocuments()
    End Sub

    Private Sub picHelp_Click(sender As Object, e As EventArgs) Handles picHelp.Click
        Try

            System.Diagnostics.Process.Start("https://www.vendor.example/services/tps-check/batch/desktop-tps-check-help/")

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles lblCopyright.Click
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Len treats Nothing and an empty string alike as 0, so both show the fallback message.
    ''' </summary>
    Private Sub btnFirewall_Click(sender As System.Object, e As System.EventArgs) Handles btnFirewall.Click
        Dim s As String = Nothing

        s = FirewallInfo()
        If Len(s) = 0 Then
            MsgBox("Could not retrieve firewall information", vbInformation + vbDefaultButton1, "Firewall Info")
        Else
            MsgBox(s, vbInformation, sAppName)
        End If

    End Sub


    ''' <summary>
    ''' Click is handled rather than CheckedChanged, so the choice is saved only on a user click and
    ''' not when FrmLogin_Load sets Checked. The enabling logic mirrors the one in FrmLogin_Load.
    ''' </summary>
    Private Sub chkDefaultProxy_Click(sender As Object, e As EventArgs) Handles chkDefaultProxy.Click

        If chkDefaultProxy.Checked = True Then
            Try
                SaveSetting("DesktopChecker", "Preferences", "DefaultProxy", "Y")
            Catch ex As Exception
            End Try

            txtProxy.Enabled = False
            txtProxyPass.Enabled = False
            txtProxyPort.Enabled = False
            txtProxyUser.Enabled = False

        Else
            Try
                SaveSetting("DesktopChecker", "Preferences", "DefaultProxy", "N")
            Catch ex As Exception
            End Try

            txtProxy.Enabled = True
            txtProxyPass.Enabled = True
            txtProxyPort.Enabled = True
            txtProxyUser.Enabled = True

        End If

    End Sub

    Private Sub txtLogin_TextChanged(sender As Object, e As EventArgs) Handles txtLogin.TextChanged

    End Sub

    Private Sub btnExceptions_Click(sender As Object, e As EventArgs) Handles btnExceptions.Click
        AddToFirewallExceptions()
    End Sub

    ''' <summary>
    ''' Double-clicking the version label opens frmDebug as a modal dialog.
    ''' </summary>
    Private Sub lblVersion_DoubleClick(sender As Object, e As EventArgs) Handles lblVersion.DoubleClick
        Dim f As New frmDebug
        f.ShowDialog()
    End Sub

    Private Sub btnFreeTrial_Click(sender As Object, e As EventArgs) Handles btnFreeTrial.Click
        ' The free-trial button always uses MAC-address login, whatever is typed in the login box.
        blUsingMacAddress = True
        ProcessLogin()
    End Sub

#End Region


End Class
