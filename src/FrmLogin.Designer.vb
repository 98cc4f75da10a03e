<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLogin))
        Me.LblLogin = New System.Windows.Forms.Label()
        Me.LblPassword = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.panelLogin = New System.Windows.Forms.Panel()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.PanelCopyright = New System.Windows.Forms.Panel()
        Me.btnOptions = New System.Windows.Forms.Button()
        Me.PanelFreeTrial = New System.Windows.Forms.Panel()
        Me.btnFreeTrial = New System.Windows.Forms.Button()
        Me.txtLogin = New System.Windows.Forms.TextBox()
        Me.picHelp = New System.Windows.Forms.PictureBox()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblChecking = New System.Windows.Forms.Label()
        Me.PanelOptions = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnExceptions = New System.Windows.Forms.Button()
        Me.btnFirewall = New System.Windows.Forms.Button()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.chkDebug = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDefaultProxy = New System.Windows.Forms.CheckBox()
        Me.lblRev = New System.Windows.Forms.Label()
        Me.txtProxyPort = New System.Windows.Forms.TextBox()
        Me.txtProxy = New System.Windows.Forms.TextBox()
        Me.txtProxyUser = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtProxyPass = New System.Windows.Forms.TextBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.PanelLine = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panelLogin.SuspendLayout()
        Me.PanelCopyright.SuspendLayout()
        Me.PanelFreeTrial.SuspendLayout()
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOptions.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblLogin
        '
        Me.LblLogin.BackColor = System.Drawing.Color.Transparent
        Me.LblLogin.ForeColor = System.Drawing.Color.Black
        Me.LblLogin.Location = New System.Drawing.Point(17, 15)
        Me.LblLogin.Name = "LblLogin"
        Me.LblLogin.Size = New System.Drawing.Size(85, 15)
        Me.LblLogin.TabIndex = 0
        Me.LblLogin.Text = "Username:"
        '
        'LblPassword
        '
        Me.LblPassword.BackColor = System.Drawing.Color.Transparent
        Me.LblPassword.ForeColor = System.Drawing.Color.Black
        Me.LblPassword.Location = New System.Drawing.Point(17, 66)
        Me.LblPassword.Name = "LblPassword"
        Me.LblPassword.Size = New System.Drawing.Size(85, 15)
        Me.LblPassword.TabIndex = 0
        Me.LblPassword.Text = "Password:"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.lblVersion.Location = New System.Drawing.Point(152, 15)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(90, 11)
        Me.lblVersion.TabIndex = 20
        Me.lblVersion.Text = "Version 1.01"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.DimGray
        Me.lblCopyright.Location = New System.Drawing.Point(89, 8)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(185, 20)
        Me.lblCopyright.TabIndex = 18
        Me.lblCopyright.Text = "Copyright © 2017 Selrarex Ltd"
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelLogin
        '
        Me.panelLogin.BackColor = System.Drawing.Color.White
        Me.panelLogin.Controls.Add(Me.txtPassword)
        Me.panelLogin.Controls.Add(Me.PanelCopyright)
        Me.panelLogin.Controls.Add(Me.PanelFreeTrial)
        Me.panelLogin.Controls.Add(Me.txtLogin)
        Me.panelLogin.Controls.Add(Me.picHelp)
        Me.panelLogin.Controls.Add(Me.btnQuit)
        Me.panelLogin.Controls.Add(Me.btnOK)
        Me.panelLogin.Controls.Add(Me.lblChecking)
        Me.panelLogin.Controls.Add(Me.lblVersion)
        Me.panelLogin.Controls.Add(Me.LblPassword)
        Me.panelLogin.Controls.Add(Me.LblLogin)
        Me.panelLogin.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.panelLogin.Location = New System.Drawing.Point(10, 85)
        Me.panelLogin.Name = "panelLogin"
        Me.panelLogin.Size = New System.Drawing.Size(284, 288)
        Me.panelLogin.TabIndex = 21
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(17, 84)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPassword.Size = New System.Drawing.Size(253, 21)
        Me.txtPassword.TabIndex = 2
        '
        'PanelCopyright
        '
        Me.PanelCopyright.Controls.Add(Me.btnOptions)
        Me.PanelCopyright.Controls.Add(Me.lblCopyright)
        Me.PanelCopyright.Location = New System.Drawing.Point(2, 256)
        Me.PanelCopyright.Name = "PanelCopyright"
        Me.PanelCopyright.Size = New System.Drawing.Size(280, 30)
        Me.PanelCopyright.TabIndex = 32
        '
        'btnOptions
        '
        Me.btnOptions.BackColor = System.Drawing.SystemColors.Control
        Me.btnOptions.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOptions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOptions.Font = New System.Drawing.Font("Arial", 7.0!)
        Me.btnOptions.Location = New System.Drawing.Point(15, 8)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(68, 20)
        Me.btnOptions.TabIndex = 5
        Me.btnOptions.Text = "options v"
        Me.btnOptions.UseVisualStyleBackColor = False
        '
        'PanelFreeTrial
        '
        Me.PanelFreeTrial.Controls.Add(Me.btnFreeTrial)
        Me.PanelFreeTrial.Location = New System.Drawing.Point(2, 184)
        Me.PanelFreeTrial.Name = "PanelFreeTrial"
        Me.PanelFreeTrial.Size = New System.Drawing.Size(280, 72)
        Me.PanelFreeTrial.TabIndex = 31
        '
        'btnFreeTrial
        '
        Me.btnFreeTrial.BackColor = System.Drawing.SystemColors.Control
        Me.btnFreeTrial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFreeTrial.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnFreeTrial.Location = New System.Drawing.Point(15, 5)
        Me.btnFreeTrial.Name = "btnFreeTrial"
        Me.btnFreeTrial.Size = New System.Drawing.Size(245, 64)
        Me.btnFreeTrial.TabIndex = 4
        Me.btnFreeTrial.Text = "New User? Start your FREE TRIAL HERE!"
        Me.btnFreeTrial.UseVisualStyleBackColor = False
        Me.btnFreeTrial.Visible = False
        '
        'txtLogin
        '
        Me.txtLogin.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogin.Location = New System.Drawing.Point(17, 36)
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(253, 21)
        Me.txtLogin.TabIndex = 1
        '
        'picHelp
        '
        Me.picHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelpProvider1.SetHelpString(Me.picHelp, "Desktop Checker Online Online ")
        Me.picHelp.Image = CType(resources.GetObject("picHelp.Image"), System.Drawing.Image)
        Me.picHelp.Location = New System.Drawing.Point(247, 15)
        Me.picHelp.Name = "picHelp"
        Me.HelpProvider1.SetShowHelp(Me.picHelp, True)
        Me.picHelp.Size = New System.Drawing.Size(15, 15)
        Me.picHelp.TabIndex = 24
        Me.picHelp.TabStop = False
        '
        'btnQuit
        '
        Me.btnQuit.BackColor = System.Drawing.SystemColors.Control
        Me.btnQuit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnQuit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnQuit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.HelpProvider1.SetHelpString(Me.btnQuit, "Close Desktop Checker")
        Me.btnQuit.Image = CType(resources.GetObject("btnQuit.Image"), System.Drawing.Image)
        Me.btnQuit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnQuit.Location = New System.Drawing.Point(205, 126)
        Me.btnQuit.Name = "btnQuit"
        Me.HelpProvider1.SetShowHelp(Me.btnQuit, False)
        Me.btnQuit.Size = New System.Drawing.Size(65, 55)
        Me.btnQuit.TabIndex = 4
        Me.btnQuit.Text = "Quit"
        Me.btnQuit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnQuit.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOK.Location = New System.Drawing.Point(17, 126)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 55)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "Login"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'lblChecking
        '
        Me.lblChecking.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.lblChecking.Location = New System.Drawing.Point(14, 105)
        Me.lblChecking.Name = "lblChecking"
        Me.lblChecking.Size = New System.Drawing.Size(253, 20)
        Me.lblChecking.TabIndex = 19
        Me.lblChecking.Text = "checking connection"
        Me.lblChecking.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblChecking.Visible = False
        '
        'PanelOptions
        '
        Me.PanelOptions.BackColor = System.Drawing.Color.White
        Me.PanelOptions.Controls.Add(Me.GroupBox2)
        Me.PanelOptions.Controls.Add(Me.GroupBox1)
        Me.PanelOptions.Location = New System.Drawing.Point(10, 373)
        Me.PanelOptions.Name = "PanelOptions"
        Me.PanelOptions.Size = New System.Drawing.Size(284, 267)
        Me.PanelOptions.TabIndex = 22
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnExceptions)
        Me.GroupBox2.Controls.Add(Me.btnFirewall)
        Me.GroupBox2.Controls.Add(Me.chkSSL)
        Me.GroupBox2.Controls.Add(Me.chkDebug)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(10, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(260, 129)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        '
        'btnExceptions
        '
        Me.btnExceptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExceptions.Location = New System.Drawing.Point(13, 89)
        Me.btnExceptions.Name = "btnExceptions"
        Me.btnExceptions.Size = New System.Drawing.Size(237, 23)
        Me.btnExceptions.TabIndex = 10
        Me.btnExceptions.Text = "add to Windows Firewall exceptions"
        '
        'btnFirewall
        '
        Me.btnFirewall.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFirewall.Location = New System.Drawing.Point(13, 53)
        Me.btnFirewall.Name = "btnFirewall"
        Me.btnFirewall.Size = New System.Drawing.Size(237, 23)
        Me.btnFirewall.TabIndex = 9
        Me.btnFirewall.Text = "Firewall Info."
        '
        'chkSSL
        '
        Me.chkSSL.Checked = True
        Me.chkSSL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSSL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkSSL.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.chkSSL, "Use secured connection to Desktop Checker server")
        Me.chkSSL.Location = New System.Drawing.Point(237, 15)
        Me.chkSSL.Name = "chkSSL"
        Me.HelpProvider1.SetShowHelp(Me.chkSSL, False)
        Me.chkSSL.Size = New System.Drawing.Size(13, 20)
        Me.chkSSL.TabIndex = 7
        Me.chkSSL.Text = "Use SSL encryption (recommended)"
        Me.chkSSL.Visible = False
        '
        'chkDebug
        '
        Me.chkDebug.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkDebug.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDebug.Location = New System.Drawing.Point(13, 20)
        Me.chkDebug.Name = "chkDebug"
        Me.chkDebug.Size = New System.Drawing.Size(170, 20)
        Me.chkDebug.TabIndex = 8
        Me.chkDebug.Text = "Debug mode"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDefaultProxy)
        Me.GroupBox1.Controls.Add(Me.lblRev)
        Me.GroupBox1.Controls.Add(Me.txtProxyPort)
        Me.GroupBox1.Controls.Add(Me.txtProxy)
        Me.GroupBox1.Controls.Add(Me.txtProxyUser)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtProxyPass)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(10, 140)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 115)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Proxy Settings"
        '
        'chkDefaultProxy
        '
        Me.chkDefaultProxy.Location = New System.Drawing.Point(79, 15)
        Me.chkDefaultProxy.Name = "chkDefaultProxy"
        Me.chkDefaultProxy.Size = New System.Drawing.Size(160, 20)
        Me.chkDefaultProxy.TabIndex = 30
        Me.chkDefaultProxy.Text = "Use Internet Explorer settings"
        '
        'lblRev
        '
        Me.lblRev.Location = New System.Drawing.Point(173, 87)
        Me.lblRev.Name = "lblRev"
        Me.lblRev.Size = New System.Drawing.Size(77, 20)
        Me.lblRev.TabIndex = 15
        Me.lblRev.Text = "Rev G"
        Me.lblRev.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyPort.Location = New System.Drawing.Point(214, 40)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(40, 21)
        Me.txtProxyPort.TabIndex = 11
        '
        'txtProxy
        '
        Me.txtProxy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxy.Location = New System.Drawing.Point(79, 40)
        Me.txtProxy.Name = "txtProxy"
        Me.txtProxy.Size = New System.Drawing.Size(90, 21)
        Me.txtProxy.TabIndex = 10
        '
        'txtProxyUser
        '
        Me.txtProxyUser.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyUser.Location = New System.Drawing.Point(79, 63)
        Me.txtProxyUser.Name = "txtProxyUser"
        Me.txtProxyUser.Size = New System.Drawing.Size(90, 21)
        Me.txtProxyUser.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 15)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Server:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(175, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 15)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Port:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(5, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 18)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Username:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 15)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Password:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtProxyPass
        '
        Me.txtProxyPass.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxyPass.Location = New System.Drawing.Point(79, 87)
        Me.txtProxyPass.Name = "txtProxyPass"
        Me.txtProxyPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPass.Size = New System.Drawing.Size(90, 21)
        Me.txtProxyPass.TabIndex = 13
        '
        'PanelLine
        '
        Me.PanelLine.BackColor = System.Drawing.Color.Black
        Me.PanelLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLine.Location = New System.Drawing.Point(0, 0)
        Me.PanelLine.Name = "PanelLine"
        Me.PanelLine.Size = New System.Drawing.Size(306, 1)
        Me.PanelLine.TabIndex = 68
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Panel1.BackgroundImage = My.Resources.ec_login_banner2
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(306, 80)
        Me.Panel1.TabIndex = 69
        '
        'FrmLogin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(306, 646)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelLine)
        Me.Controls.Add(Me.PanelOptions)
        Me.Controls.Add(Me.panelLogin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.Text = "LanriTix - Selrarex"
        Me.panelLogin.ResumeLayout(False)
        Me.panelLogin.PerformLayout()
        Me.PanelCopyright.ResumeLayout(False)
        Me.PanelFreeTrial.ResumeLayout(False)
        CType(Me.picHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOptions.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblLogin As System.Windows.Forms.Label
    Friend WithEvents LblPassword As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label

    Friend WithEvents panelLogin As System.Windows.Forms.Panel
    Friend WithEvents PanelOptions As System.Windows.Forms.Panel
    Friend WithEvents lblChecking As System.Windows.Forms.Label
    Friend WithEvents txtProxy As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyPass As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lblRev As System.Windows.Forms.Label
    Friend WithEvents txtLogin As System.Windows.Forms.TextBox
    Friend WithEvents chkDefaultProxy As System.Windows.Forms.CheckBox
    Friend WithEvents btnExceptions As System.Windows.Forms.Button
    Friend WithEvents btnFirewall As System.Windows.Forms.Button
    Friend WithEvents chkSSL As System.Windows.Forms.CheckBox
    Friend WithEvents chkDebug As System.Windows.Forms.CheckBox
    Friend WithEvents PanelLine As System.Windows.Forms.Panel
    Friend WithEvents btnFreeTrial As System.Windows.Forms.Button
    Friend WithEvents PanelCopyright As System.Windows.Forms.Panel
    Friend WithEvents PanelFreeTrial As System.Windows.Forms.Panel
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
End Class
