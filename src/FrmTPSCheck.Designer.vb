Partial Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTPSCheck))
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PanelOptions = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.chkColumnFlag = New System.Windows.Forms.CheckBox()
        Me.chkAutoFlag = New System.Windows.Forms.CheckBox()
        Me.ChkReplace = New System.Windows.Forms.CheckBox()
        Me.chkCopy = New System.Windows.Forms.CheckBox()
        Me.ChkColor = New System.Windows.Forms.CheckBox()
        Me.ChkFlag = New System.Windows.Forms.CheckBox()
        Me.txtTPSCol = New System.Windows.Forms.TextBox()
        Me.txtFlagText = New System.Windows.Forms.TextBox()
        Me.chkProgression = New System.Windows.Forms.CheckBox()
        Me.lblInColumn = New System.Windows.Forms.Label()
        Me.btnColorOK = New System.Windows.Forms.Button()
        Me.btnColorTPS = New System.Windows.Forms.Button()
        Me.ChkDelete = New System.Windows.Forms.CheckBox()
        Me.txtColInitial = New System.Windows.Forms.ComboBox()
        Me.txtColPostcode = New System.Windows.Forms.ComboBox()
        Me.txtColAddress = New System.Windows.Forms.ComboBox()
        Me.txtColName = New System.Windows.Forms.ComboBox()
        Me.cmbTelephone = New System.Windows.Forms.ComboBox()
        Me.dusecond = New System.Windows.Forms.ComboBox()
        Me.dufourth = New System.Windows.Forms.ComboBox()
        Me.duthird = New System.Windows.Forms.ComboBox()
        Me.dufirst = New System.Windows.Forms.ComboBox()
        Me.tabMPS = New Dotnetrix.Controls.TabPageEX()
        Me.PanelMPS = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblMpsCreditsBalance = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblInitial = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtColFirstname = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCheckMPS = New System.Windows.Forms.TextBox()
        Me.btnMPSCheck = New System.Windows.Forms.Button()
        Me.txtRowStart = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMPSChecked = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tabTPS = New Dotnetrix.Controls.TabPageEX()
        Me.panelSingleTPS = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnManualCheck = New System.Windows.Forms.Button()
        Me.TxtPhoneNumber = New System.Windows.Forms.TextBox()
        Me.LblResult = New System.Windows.Forms.Label()
        Me.panelBatchTPS = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblTPSCreditsBalance = New System.Windows.Forms.Label()
        Me.LblCredits = New System.Windows.Forms.Label()
        Me.chkCTPS = New System.Windows.Forms.CheckBox()
        Me.chkTPS = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btntpsCheck = New System.Windows.Forms.Button()
        Me.txtRowStartTPS = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtChecked = New System.Windows.Forms.TextBox()
        Me.TxtCheckNumber = New System.Windows.Forms.TextBox()
        Me.tabdup = New Dotnetrix.Controls.TabPageEX()
        Me.PanelDedupe = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.checkduplicate = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtrowstartdup = New System.Windows.Forms.TextBox()
        Me.txtDupDisplay = New System.Windows.Forms.TextBox()
        Me.txtcheckdup = New System.Windows.Forms.TextBox()
        Me.TabControlEX1 = New Dotnetrix.Controls.TabControlEX()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.saveFD = New System.Windows.Forms.SaveFileDialog()
        Me.picAdvert = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelServices = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.PanelLine3 = New System.Windows.Forms.Panel()
        Me.PanelOpenFile = New System.Windows.Forms.Panel()
        Me.PanelLineTop = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btnOpenFile = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblXLfilename = New System.Windows.Forms.TextBox()
        Me.btnSaveGrid = New System.Windows.Forms.Button()
        Me.btnLink = New System.Windows.Forms.Button()
        Me.chkHeaders = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.PanelHeader = New System.Windows.Forms.Panel()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.menuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.fileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.openFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.openActiveSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.importIntoDatagridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportDataGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.optionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.showOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.showTipsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.changeCellColoursToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.debugModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.clearExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.helpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.onlineHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.firewallInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.aboutLanritixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dataGridView = New System.Windows.Forms.DataGridView()
        Me.MenuOpenData = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenFileWithExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenActiveSheetInExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileWithDesktopCheckerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miniToolStrip = New System.Windows.Forms.MenuStrip()
        Me.PanelOptions.SuspendLayout()
        Me.tabMPS.SuspendLayout()
        Me.PanelMPS.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.tabTPS.SuspendLayout()
        Me.panelSingleTPS.SuspendLayout()
        Me.panelBatchTPS.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tabdup.SuspendLayout()
        Me.PanelDedupe.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControlEX1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelServices.SuspendLayout()
        Me.PanelOpenFile.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PanelHeader.SuspendLayout()
        Me.PanelMenu.SuspendLayout()
        Me.menuStrip1.SuspendLayout()
        CType(Me.dataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuOpenData.SuspendLayout()
        Me.SuspendLayout()
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.Color = System.Drawing.Color.White
        Me.ColorDialog1.FullOpen = True
        '
        'PanelOptions
        '
        Me.PanelOptions.BackColor = System.Drawing.Color.White
        Me.PanelOptions.Controls.Add(Me.Label28)
        Me.PanelOptions.Controls.Add(Me.chkColumnFlag)
        Me.PanelOptions.Controls.Add(Me.chkAutoFlag)
        Me.PanelOptions.Controls.Add(Me.ChkReplace)
        Me.PanelOptions.Controls.Add(Me.chkCopy)
        Me.PanelOptions.Controls.Add(Me.ChkColor)
        Me.PanelOptions.Controls.Add(Me.ChkFlag)
        Me.PanelOptions.Controls.Add(Me.txtTPSCol)
        Me.PanelOptions.Controls.Add(Me.txtFlagText)
        Me.PanelOptions.Controls.Add(Me.chkProgression)
        Me.PanelOptions.Controls.Add(Me.lblInColumn)
        Me.PanelOptions.Controls.Add(Me.btnColorOK)
        Me.PanelOptions.Controls.Add(Me.btnColorTPS)
        Me.PanelOptions.Controls.Add(Me.ChkDelete)
        Me.PanelOptions.Location = New System.Drawing.Point(5, 534)
        Me.PanelOptions.Name = "PanelOptions"
        Me.PanelOptions.Size = New System.Drawing.Size(480, 115)
        Me.PanelOptions.TabIndex = 64
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.White
        Me.Label28.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label28.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(0, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(480, 25)
        Me.Label28.TabIndex = 65
        Me.Label28.Text = " Screening Options"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkColumnFlag
        '
        Me.chkColumnFlag.BackColor = System.Drawing.Color.Transparent
        Me.chkColumnFlag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkColumnFlag.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.chkColumnFlag.ForeColor = System.Drawing.Color.Black
        Me.chkColumnFlag.Location = New System.Drawing.Point(12, 24)
        Me.chkColumnFlag.Name = "chkColumnFlag"
        Me.chkColumnFlag.Size = New System.Drawing.Size(52, 20)
        Me.chkColumnFlag.TabIndex = 7
        Me.chkColumnFlag.Text = "Add "
        Me.chkColumnFlag.UseVisualStyleBackColor = False
        '
        'chkAutoFlag
        '
        Me.chkAutoFlag.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoFlag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkAutoFlag.Font = New System.Drawing.Font("Arial", 8.5!, System.Drawing.FontStyle.Italic)
        Me.chkAutoFlag.ForeColor = System.Drawing.Color.Black
        Me.chkAutoFlag.Location = New System.Drawing.Point(297, 24)
        Me.chkAutoFlag.Name = "chkAutoFlag"
        Me.chkAutoFlag.Size = New System.Drawing.Size(116, 20)
        Me.chkAutoFlag.TabIndex = 63
        Me.chkAutoFlag.Text = "automatic flag"
        Me.chkAutoFlag.UseVisualStyleBackColor = False
        Me.chkAutoFlag.Visible = False
        '
        'ChkReplace
        '
        Me.ChkReplace.BackColor = System.Drawing.Color.Transparent
        Me.ChkReplace.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ChkReplace.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.ChkReplace.ForeColor = System.Drawing.Color.Black
        Me.ChkReplace.Location = New System.Drawing.Point(12, 92)
        Me.ChkReplace.Name = "ChkReplace"
        Me.ChkReplace.Size = New System.Drawing.Size(233, 20)
        Me.ChkReplace.TabIndex = 11
        Me.ChkReplace.Text = "Replace value by ""TPS"""
        Me.ChkReplace.UseVisualStyleBackColor = False
        '
        'chkCopy
        '
        Me.chkCopy.BackColor = System.Drawing.Color.White
        Me.chkCopy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkCopy.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.chkCopy.ForeColor = System.Drawing.Color.Black
        Me.chkCopy.Location = New System.Drawing.Point(243, 47)
        Me.chkCopy.Name = "chkCopy"
        Me.chkCopy.Size = New System.Drawing.Size(130, 20)
        Me.chkCopy.TabIndex = 62
        Me.chkCopy.Text = "Create a copy first"
        Me.chkCopy.UseVisualStyleBackColor = False
        Me.chkCopy.Visible = False
        '
        'ChkColor
        '
        Me.ChkColor.BackColor = System.Drawing.Color.Transparent
        Me.ChkColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ChkColor.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.ChkColor.ForeColor = System.Drawing.Color.Black
        Me.ChkColor.Location = New System.Drawing.Point(243, 70)
        Me.ChkColor.Name = "ChkColor"
        Me.ChkColor.Size = New System.Drawing.Size(74, 20)
        Me.ChkColor.TabIndex = 13
        Me.ChkColor.Text = "Colour"
        Me.ChkColor.UseVisualStyleBackColor = False
        '
        'ChkFlag
        '
        Me.ChkFlag.BackColor = System.Drawing.Color.Transparent
        Me.ChkFlag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ChkFlag.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.ChkFlag.ForeColor = System.Drawing.Color.Black
        Me.ChkFlag.Location = New System.Drawing.Point(12, 47)
        Me.ChkFlag.Name = "ChkFlag"
        Me.ChkFlag.Size = New System.Drawing.Size(230, 20)
        Me.ChkFlag.TabIndex = 10
        Me.ChkFlag.Text = "Add 'TPS' before the number"
        Me.ChkFlag.UseVisualStyleBackColor = False
        '
        'txtTPSCol
        '
        Me.txtTPSCol.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtTPSCol.Location = New System.Drawing.Point(243, 25)
        Me.txtTPSCol.Name = "txtTPSCol"
        Me.txtTPSCol.Size = New System.Drawing.Size(36, 21)
        Me.txtTPSCol.TabIndex = 9
        '
        'txtFlagText
        '
        Me.txtFlagText.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtFlagText.Location = New System.Drawing.Point(70, 25)
        Me.txtFlagText.Name = "txtFlagText"
        Me.txtFlagText.Size = New System.Drawing.Size(101, 21)
        Me.txtFlagText.TabIndex = 8
        Me.txtFlagText.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkProgression
        '
        Me.chkProgression.BackColor = System.Drawing.Color.Transparent
        Me.chkProgression.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkProgression.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.chkProgression.ForeColor = System.Drawing.Color.Black
        Me.chkProgression.Location = New System.Drawing.Point(243, 46)
        Me.chkProgression.Name = "chkProgression"
        Me.chkProgression.Size = New System.Drawing.Size(225, 23)
        Me.chkProgression.TabIndex = 16
        Me.chkProgression.Text = "Show screening progress"
        Me.chkProgression.UseVisualStyleBackColor = False
        '
        'lblInColumn
        '
        Me.lblInColumn.BackColor = System.Drawing.Color.Transparent
        Me.lblInColumn.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.lblInColumn.ForeColor = System.Drawing.Color.Black
        Me.lblInColumn.Location = New System.Drawing.Point(175, 25)
        Me.lblInColumn.Name = "lblInColumn"
        Me.lblInColumn.Size = New System.Drawing.Size(130, 20)
        Me.lblInColumn.TabIndex = 57
        Me.lblInColumn.Text = "in column"
        Me.lblInColumn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnColorOK
        '
        Me.btnColorOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColorOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnColorOK.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnColorOK.Location = New System.Drawing.Point(323, 70)
        Me.btnColorOK.Name = "btnColorOK"
        Me.btnColorOK.Size = New System.Drawing.Size(60, 23)
        Me.btnColorOK.TabIndex = 14
        Me.btnColorOK.Text = "OK"
        '
        'btnColorTPS
        '
        Me.btnColorTPS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnColorTPS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnColorTPS.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnColorTPS.Location = New System.Drawing.Point(388, 70)
        Me.btnColorTPS.Name = "btnColorTPS"
        Me.btnColorTPS.Size = New System.Drawing.Size(60, 23)
        Me.btnColorTPS.TabIndex = 15
        Me.btnColorTPS.Text = "MATCH"
        '
        'ChkDelete
        '
        Me.ChkDelete.BackColor = System.Drawing.Color.Transparent
        Me.ChkDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ChkDelete.Font = New System.Drawing.Font("Arial", 8.5!)
        Me.ChkDelete.ForeColor = System.Drawing.Color.Black
        Me.ChkDelete.Location = New System.Drawing.Point(12, 70)
        Me.ChkDelete.Name = "ChkDelete"
        Me.ChkDelete.Size = New System.Drawing.Size(230, 20)
        Me.ChkDelete.TabIndex = 12
        Me.ChkDelete.Text = "Delete TPS numbers"
        Me.ChkDelete.UseVisualStyleBackColor = False
        '
        'txtColInitial
        '
        Me.txtColInitial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtColInitial.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtColInitial.ItemHeight = 16
        Me.txtColInitial.Location = New System.Drawing.Point(160, 60)
        Me.txtColInitial.Name = "txtColInitial"
        Me.txtColInitial.Size = New System.Drawing.Size(290, 24)
        Me.txtColInitial.TabIndex = 37
        '
        'txtColPostcode
        '
        Me.txtColPostcode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtColPostcode.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtColPostcode.ItemHeight = 16
        Me.txtColPostcode.Location = New System.Drawing.Point(160, 168)
        Me.txtColPostcode.Name = "txtColPostcode"
        Me.txtColPostcode.Size = New System.Drawing.Size(290, 24)
        Me.txtColPostcode.TabIndex = 4
        '
        'txtColAddress
        '
        Me.txtColAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtColAddress.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtColAddress.ItemHeight = 16
        Me.txtColAddress.Location = New System.Drawing.Point(160, 141)
        Me.txtColAddress.Name = "txtColAddress"
        Me.txtColAddress.Size = New System.Drawing.Size(290, 24)
        Me.txtColAddress.TabIndex = 3
        '
        'txtColName
        '
        Me.txtColName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtColName.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtColName.ItemHeight = 16
        Me.txtColName.Location = New System.Drawing.Point(160, 114)
        Me.txtColName.Name = "txtColName"
        Me.txtColName.Size = New System.Drawing.Size(290, 24)
        Me.txtColName.TabIndex = 2
        '
        'cmbTelephone
        '
        Me.cmbTelephone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTelephone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmbTelephone.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.cmbTelephone.ItemHeight = 16
        Me.cmbTelephone.Location = New System.Drawing.Point(160, 110)
        Me.cmbTelephone.Name = "cmbTelephone"
        Me.cmbTelephone.Size = New System.Drawing.Size(290, 24)
        Me.cmbTelephone.TabIndex = 1
        '
        'dusecond
        '
        Me.dusecond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dusecond.Enabled = False
        Me.dusecond.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.dusecond.ItemHeight = 16
        Me.dusecond.Location = New System.Drawing.Point(160, 87)
        Me.dusecond.Name = "dusecond"
        Me.dusecond.Size = New System.Drawing.Size(290, 24)
        Me.dusecond.TabIndex = 42
        '
        'dufourth
        '
        Me.dufourth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dufourth.Enabled = False
        Me.dufourth.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.dufourth.ItemHeight = 16
        Me.dufourth.Location = New System.Drawing.Point(160, 141)
        Me.dufourth.Name = "dufourth"
        Me.dufourth.Size = New System.Drawing.Size(290, 24)
        Me.dufourth.TabIndex = 4
        '
        'duthird
        '
        Me.duthird.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.duthird.Enabled = False
        Me.duthird.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.duthird.ItemHeight = 16
        Me.duthird.Location = New System.Drawing.Point(160, 114)
        Me.duthird.Name = "duthird"
        Me.duthird.Size = New System.Drawing.Size(290, 24)
        Me.duthird.TabIndex = 3
        '
        'dufirst
        '
        Me.dufirst.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dufirst.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.dufirst.ItemHeight = 16
        Me.dufirst.Location = New System.Drawing.Point(160, 60)
        Me.dufirst.Name = "dufirst"
        Me.dufirst.Size = New System.Drawing.Size(290, 24)
        Me.dufirst.TabIndex = 2
        '
        'tabMPS
        '
        Me.tabMPS.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabMPS.Controls.Add(Me.PanelMPS)
        Me.tabMPS.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tabMPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMPS.Location = New System.Drawing.Point(4, 25)
        Me.tabMPS.Name = "tabMPS"
        Me.tabMPS.Size = New System.Drawing.Size(467, 323)
        Me.tabMPS.TabIndex = 1
        Me.tabMPS.Text = "MPS Addresses"
        Me.tabMPS.Visible = False
        '
        'PanelMPS
        '
        Me.PanelMPS.BackColor = System.Drawing.Color.White
        Me.PanelMPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelMPS.Controls.Add(Me.Label2)
        Me.PanelMPS.Controls.Add(Me.Label13)
        Me.PanelMPS.Controls.Add(Me.Panel4)
        Me.PanelMPS.Controls.Add(Me.lblInitial)
        Me.PanelMPS.Controls.Add(Me.Label8)
        Me.PanelMPS.Controls.Add(Me.txtColName)
        Me.PanelMPS.Controls.Add(Me.txtColFirstname)
        Me.PanelMPS.Controls.Add(Me.Label4)
        Me.PanelMPS.Controls.Add(Me.Label18)
        Me.PanelMPS.Controls.Add(Me.txtColAddress)
        Me.PanelMPS.Controls.Add(Me.Label9)
        Me.PanelMPS.Controls.Add(Me.txtColInitial)
        Me.PanelMPS.Controls.Add(Me.txtColPostcode)
        Me.PanelMPS.Controls.Add(Me.Label12)
        Me.PanelMPS.Controls.Add(Me.txtCheckMPS)
        Me.PanelMPS.Controls.Add(Me.btnMPSCheck)
        Me.PanelMPS.Controls.Add(Me.txtRowStart)
        Me.PanelMPS.Controls.Add(Me.Label11)
        Me.PanelMPS.Controls.Add(Me.txtMPSChecked)
        Me.PanelMPS.Controls.Add(Me.Label10)
        Me.PanelMPS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMPS.Location = New System.Drawing.Point(0, 0)
        Me.PanelMPS.Name = "PanelMPS"
        Me.PanelMPS.Size = New System.Drawing.Size(467, 323)
        Me.PanelMPS.TabIndex = 48
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Italic)
        Me.Label2.Location = New System.Drawing.Point(162, 194)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 22)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "* indicates compulsory fields"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label13.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(0, 25)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(465, 25)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "  > Automatic Address screening"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.lblMpsCreditsBalance)
        Me.Panel4.Controls.Add(Me.Label30)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(465, 25)
        Me.Panel4.TabIndex = 47
        '
        'lblMpsCreditsBalance
        '
        Me.lblMpsCreditsBalance.BackColor = System.Drawing.Color.Transparent
        Me.lblMpsCreditsBalance.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMpsCreditsBalance.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMpsCreditsBalance.ForeColor = System.Drawing.Color.Blue
        Me.lblMpsCreditsBalance.Location = New System.Drawing.Point(65, 3)
        Me.lblMpsCreditsBalance.Name = "lblMpsCreditsBalance"
        Me.lblMpsCreditsBalance.Size = New System.Drawing.Size(350, 19)
        Me.lblMpsCreditsBalance.TabIndex = 68
        Me.lblMpsCreditsBalance.Text = "0 credits"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label30.Location = New System.Drawing.Point(4, 2)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(56, 16)
        Me.Label30.TabIndex = 67
        Me.Label30.Text = "Balance:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInitial
        '
        Me.lblInitial.BackColor = System.Drawing.Color.Transparent
        Me.lblInitial.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lblInitial.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.lblInitial.Location = New System.Drawing.Point(19, 61)
        Me.lblInitial.Name = "lblInitial"
        Me.lblInitial.Size = New System.Drawing.Size(137, 22)
        Me.lblInitial.TabIndex = 41
        Me.lblInitial.Text = "Initial:"
        Me.lblInitial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label8.Location = New System.Drawing.Point(-1, 142)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(157, 22)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Address *:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtColFirstname
        '
        Me.txtColFirstname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtColFirstname.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtColFirstname.ItemHeight = 16
        Me.txtColFirstname.Location = New System.Drawing.Point(160, 87)
        Me.txtColFirstname.Name = "txtColFirstname"
        Me.txtColFirstname.Size = New System.Drawing.Size(290, 24)
        Me.txtColFirstname.TabIndex = 45
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label4.Location = New System.Drawing.Point(-1, 169)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(157, 22)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Postcode *:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label18.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label18.Location = New System.Drawing.Point(19, 88)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(137, 22)
        Me.Label18.TabIndex = 44
        Me.Label18.Text = "Firstname:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label9.Location = New System.Drawing.Point(-1, 115)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(157, 22)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Surname:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(9, 248)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(147, 19)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "No of rows to check:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCheckMPS
        '
        Me.txtCheckMPS.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtCheckMPS.Location = New System.Drawing.Point(160, 247)
        Me.txtCheckMPS.Name = "txtCheckMPS"
        Me.txtCheckMPS.Size = New System.Drawing.Size(118, 23)
        Me.txtCheckMPS.TabIndex = 7
        '
        'btnMPSCheck
        '
        Me.btnMPSCheck.BackColor = System.Drawing.Color.Gainsboro
        Me.btnMPSCheck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMPSCheck.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btnMPSCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMPSCheck.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnMPSCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMPSCheck.Image = My.Resources.Resources.de_1
        Me.btnMPSCheck.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMPSCheck.Location = New System.Drawing.Point(305, 224)
        Me.btnMPSCheck.Name = "btnMPSCheck"
        Me.btnMPSCheck.Size = New System.Drawing.Size(145, 70)
        Me.btnMPSCheck.TabIndex = 0
        Me.btnMPSCheck.Text = "START » "
        Me.btnMPSCheck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMPSCheck.UseVisualStyleBackColor = False
        '
        'txtRowStart
        '
        Me.txtRowStart.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtRowStart.Location = New System.Drawing.Point(160, 224)
        Me.txtRowStart.Name = "txtRowStart"
        Me.txtRowStart.Size = New System.Drawing.Size(118, 23)
        Me.txtRowStart.TabIndex = 5
        Me.txtRowStart.Text = "1"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(16, 270)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(139, 23)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Addresses checked:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMPSChecked
        '
        Me.txtMPSChecked.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtMPSChecked.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtMPSChecked.Enabled = False
        Me.txtMPSChecked.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtMPSChecked.ForeColor = System.Drawing.Color.Black
        Me.txtMPSChecked.Location = New System.Drawing.Point(160, 270)
        Me.txtMPSChecked.Name = "txtMPSChecked"
        Me.txtMPSChecked.ReadOnly = True
        Me.txtMPSChecked.Size = New System.Drawing.Size(118, 23)
        Me.txtMPSChecked.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label10.Location = New System.Drawing.Point(12, 225)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(144, 20)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Start checking at row:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabTPS
        '
        Me.tabTPS.BackColor = System.Drawing.Color.Transparent
        Me.tabTPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabTPS.Controls.Add(Me.panelSingleTPS)
        Me.tabTPS.Controls.Add(Me.panelBatchTPS)
        Me.tabTPS.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tabTPS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabTPS.Location = New System.Drawing.Point(4, 25)
        Me.tabTPS.Name = "tabTPS"
        Me.tabTPS.Size = New System.Drawing.Size(467, 323)
        Me.tabTPS.TabIndex = 0
        Me.tabTPS.Text = "TPS/CTPS Telephone"
        '
        'panelSingleTPS
        '
        Me.panelSingleTPS.BackColor = System.Drawing.Color.White
        Me.panelSingleTPS.Controls.Add(Me.Label31)
        Me.panelSingleTPS.Controls.Add(Me.Label7)
        Me.panelSingleTPS.Controls.Add(Me.btnManualCheck)
        Me.panelSingleTPS.Controls.Add(Me.TxtPhoneNumber)
        Me.panelSingleTPS.Controls.Add(Me.LblResult)
        Me.panelSingleTPS.Location = New System.Drawing.Point(0, 217)
        Me.panelSingleTPS.Name = "panelSingleTPS"
        Me.panelSingleTPS.Size = New System.Drawing.Size(482, 91)
        Me.panelSingleTPS.TabIndex = 27
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label31.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label31.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Location = New System.Drawing.Point(0, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(482, 25)
        Me.Label31.TabIndex = 46
        Me.Label31.Text = "  >  Or check a single number here:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label7.Location = New System.Drawing.Point(14, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(135, 22)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Telephone number:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnManualCheck
        '
        Me.btnManualCheck.BackColor = System.Drawing.Color.Gainsboro
        Me.btnManualCheck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnManualCheck.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btnManualCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnManualCheck.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnManualCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnManualCheck.Image = My.Resources.Resources.check_mark
        Me.btnManualCheck.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnManualCheck.Location = New System.Drawing.Point(349, 33)
        Me.btnManualCheck.Name = "btnManualCheck"
        Me.btnManualCheck.Size = New System.Drawing.Size(101, 47)
        Me.btnManualCheck.TabIndex = 6
        Me.btnManualCheck.Text = "Check » "
        Me.btnManualCheck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnManualCheck.UseVisualStyleBackColor = False
        '
        'TxtPhoneNumber
        '
        Me.TxtPhoneNumber.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TxtPhoneNumber.Location = New System.Drawing.Point(160, 32)
        Me.TxtPhoneNumber.Name = "TxtPhoneNumber"
        Me.TxtPhoneNumber.Size = New System.Drawing.Size(183, 23)
        Me.TxtPhoneNumber.TabIndex = 5
        Me.TxtPhoneNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblResult
        '
        Me.LblResult.BackColor = System.Drawing.Color.Gainsboro
        Me.LblResult.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.LblResult.Location = New System.Drawing.Point(14, 59)
        Me.LblResult.Name = "LblResult"
        Me.LblResult.Size = New System.Drawing.Size(329, 20)
        Me.LblResult.TabIndex = 2
        Me.LblResult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panelBatchTPS
        '
        Me.panelBatchTPS.BackColor = System.Drawing.Color.White
        Me.panelBatchTPS.Controls.Add(Me.Label6)
        Me.panelBatchTPS.Controls.Add(Me.Label5)
        Me.panelBatchTPS.Controls.Add(Me.Panel3)
        Me.panelBatchTPS.Controls.Add(Me.chkCTPS)
        Me.panelBatchTPS.Controls.Add(Me.chkTPS)
        Me.panelBatchTPS.Controls.Add(Me.Label15)
        Me.panelBatchTPS.Controls.Add(Me.btntpsCheck)
        Me.panelBatchTPS.Controls.Add(Me.txtRowStartTPS)
        Me.panelBatchTPS.Controls.Add(Me.Label1)
        Me.panelBatchTPS.Controls.Add(Me.cmbTelephone)
        Me.panelBatchTPS.Controls.Add(Me.Label3)
        Me.panelBatchTPS.Controls.Add(Me.Label14)
        Me.panelBatchTPS.Controls.Add(Me.txtChecked)
        Me.panelBatchTPS.Controls.Add(Me.TxtCheckNumber)
        Me.panelBatchTPS.Location = New System.Drawing.Point(0, 4)
        Me.panelBatchTPS.Name = "panelBatchTPS"
        Me.panelBatchTPS.Size = New System.Drawing.Size(485, 221)
        Me.panelBatchTPS.TabIndex = 26
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(0, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(494, 25)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "  > Screen your numbers against:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(0, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(494, 25)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "  > Automatic TPS/CTPS screening:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.lblTPSCreditsBalance)
        Me.Panel3.Controls.Add(Me.LblCredits)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(485, 25)
        Me.Panel3.TabIndex = 42
        '
        'lblTPSCreditsBalance
        '
        Me.lblTPSCreditsBalance.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblTPSCreditsBalance.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTPSCreditsBalance.ForeColor = System.Drawing.Color.Blue
        Me.lblTPSCreditsBalance.Location = New System.Drawing.Point(65, -1)
        Me.lblTPSCreditsBalance.Name = "lblTPSCreditsBalance"
        Me.lblTPSCreditsBalance.Size = New System.Drawing.Size(351, 25)
        Me.lblTPSCreditsBalance.TabIndex = 68
        Me.lblTPSCreditsBalance.Text = "0 credits"
        '
        'LblCredits
        '
        Me.LblCredits.BackColor = System.Drawing.Color.Transparent
        Me.LblCredits.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblCredits.Location = New System.Drawing.Point(4, -2)
        Me.LblCredits.Name = "LblCredits"
        Me.LblCredits.Size = New System.Drawing.Size(56, 16)
        Me.LblCredits.TabIndex = 67
        Me.LblCredits.Text = "Balance:"
        Me.LblCredits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkCTPS
        '
        Me.chkCTPS.AutoSize = True
        Me.chkCTPS.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.chkCTPS.Location = New System.Drawing.Point(285, 52)
        Me.chkCTPS.Name = "chkCTPS"
        Me.chkCTPS.Size = New System.Drawing.Size(115, 20)
        Me.chkCTPS.TabIndex = 41
        Me.chkCTPS.Text = "CTPS register"
        Me.chkCTPS.UseVisualStyleBackColor = True
        '
        'chkTPS
        '
        Me.chkTPS.AutoSize = True
        Me.chkTPS.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.chkTPS.Location = New System.Drawing.Point(161, 52)
        Me.chkTPS.Name = "chkTPS"
        Me.chkTPS.Size = New System.Drawing.Size(110, 20)
        Me.chkTPS.TabIndex = 40
        Me.chkTPS.Text = "TPS Register"
        Me.chkTPS.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label15.Location = New System.Drawing.Point(3, 136)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(146, 23)
        Me.Label15.TabIndex = 37
        Me.Label15.Text = "Start checking at row:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btntpsCheck
        '
        Me.btntpsCheck.BackColor = System.Drawing.Color.Gainsboro
        Me.btntpsCheck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btntpsCheck.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btntpsCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btntpsCheck.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btntpsCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btntpsCheck.Image = My.Resources.Resources.de_1
        Me.btntpsCheck.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btntpsCheck.Location = New System.Drawing.Point(305, 137)
        Me.btntpsCheck.Name = "btntpsCheck"
        Me.btntpsCheck.Size = New System.Drawing.Size(145, 70)
        Me.btntpsCheck.TabIndex = 4
        Me.btntpsCheck.Text = "START » "
        Me.btntpsCheck.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btntpsCheck.UseVisualStyleBackColor = False
        '
        'txtRowStartTPS
        '
        Me.txtRowStartTPS.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtRowStartTPS.Location = New System.Drawing.Point(160, 137)
        Me.txtRowStartTPS.Name = "txtRowStartTPS"
        Me.txtRowStartTPS.Size = New System.Drawing.Size(123, 23)
        Me.txtRowStartTPS.TabIndex = 2
        Me.txtRowStartTPS.Text = "1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(13, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 20)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "No of cells to check:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(13, 183)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 20)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Numbers checked:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label14.Location = New System.Drawing.Point(13, 110)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 22)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Telephone column:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtChecked
        '
        Me.txtChecked.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtChecked.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtChecked.Enabled = False
        Me.txtChecked.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtChecked.ForeColor = System.Drawing.Color.Black
        Me.txtChecked.Location = New System.Drawing.Point(160, 183)
        Me.txtChecked.Name = "txtChecked"
        Me.txtChecked.ReadOnly = True
        Me.txtChecked.Size = New System.Drawing.Size(123, 23)
        Me.txtChecked.TabIndex = 16
        '
        'TxtCheckNumber
        '
        Me.TxtCheckNumber.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TxtCheckNumber.Location = New System.Drawing.Point(160, 160)
        Me.TxtCheckNumber.Name = "TxtCheckNumber"
        Me.TxtCheckNumber.Size = New System.Drawing.Size(123, 23)
        Me.TxtCheckNumber.TabIndex = 3
        '
        'tabdup
        '
        Me.tabdup.BackColor = System.Drawing.Color.Transparent
        Me.tabdup.Controls.Add(Me.PanelDedupe)
        Me.tabdup.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tabdup.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabdup.Location = New System.Drawing.Point(4, 25)
        Me.tabdup.Name = "tabdup"
        Me.tabdup.Size = New System.Drawing.Size(467, 323)
        Me.tabdup.TabIndex = 2
        Me.tabdup.Text = "Find Duplicates"
        Me.tabdup.Visible = False
        '
        'PanelDedupe
        '
        Me.PanelDedupe.BackColor = System.Drawing.Color.White
        Me.PanelDedupe.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelDedupe.Controls.Add(Me.Label20)
        Me.PanelDedupe.Controls.Add(Me.dusecond)
        Me.PanelDedupe.Controls.Add(Me.Panel2)
        Me.PanelDedupe.Controls.Add(Me.Label19)
        Me.PanelDedupe.Controls.Add(Me.dufirst)
        Me.PanelDedupe.Controls.Add(Me.checkduplicate)
        Me.PanelDedupe.Controls.Add(Me.Label23)
        Me.PanelDedupe.Controls.Add(Me.Label22)
        Me.PanelDedupe.Controls.Add(Me.Label24)
        Me.PanelDedupe.Controls.Add(Me.Label27)
        Me.PanelDedupe.Controls.Add(Me.Label25)
        Me.PanelDedupe.Controls.Add(Me.txtrowstartdup)
        Me.PanelDedupe.Controls.Add(Me.duthird)
        Me.PanelDedupe.Controls.Add(Me.txtDupDisplay)
        Me.PanelDedupe.Controls.Add(Me.txtcheckdup)
        Me.PanelDedupe.Controls.Add(Me.dufourth)
        Me.PanelDedupe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDedupe.Location = New System.Drawing.Point(0, 0)
        Me.PanelDedupe.Name = "PanelDedupe"
        Me.PanelDedupe.Size = New System.Drawing.Size(467, 323)
        Me.PanelDedupe.TabIndex = 49
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label20.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(0, 25)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(465, 25)
        Me.Label20.TabIndex = 49
        Me.Label20.Text = "  > Duplicate screening"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.Label32)
        Me.Panel2.Controls.Add(Me.Label33)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(465, 25)
        Me.Panel2.TabIndex = 48
        '
        'Label32
        '
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Blue
        Me.Label32.Location = New System.Drawing.Point(65, 3)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(303, 19)
        Me.Label32.TabIndex = 68
        Me.Label32.Text = "free service"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.Location = New System.Drawing.Point(4, 2)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(56, 16)
        Me.Label33.TabIndex = 67
        Me.Label33.Text = "Balance:"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label19.Location = New System.Drawing.Point(31, 88)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(125, 22)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "Second field:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'checkduplicate
        '
        Me.checkduplicate.BackColor = System.Drawing.Color.Gainsboro
        Me.checkduplicate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.checkduplicate.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.checkduplicate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.checkduplicate.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.checkduplicate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkduplicate.Image = My.Resources.Resources.de_1
        Me.checkduplicate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.checkduplicate.Location = New System.Drawing.Point(305, 172)
        Me.checkduplicate.Name = "checkduplicate"
        Me.checkduplicate.Size = New System.Drawing.Size(145, 70)
        Me.checkduplicate.TabIndex = 6
        Me.checkduplicate.Text = "START » "
        Me.checkduplicate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.checkduplicate.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label23.Location = New System.Drawing.Point(31, 115)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(125, 22)
        Me.Label23.TabIndex = 25
        Me.Label23.Text = "Third field:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label22.Location = New System.Drawing.Point(10, 173)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(146, 20)
        Me.Label22.TabIndex = 34
        Me.Label22.Text = "Start checking at row:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label24.Location = New System.Drawing.Point(31, 142)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(125, 22)
        Me.Label24.TabIndex = 24
        Me.Label24.Text = "Fourth field:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(24, 224)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(132, 18)
        Me.Label27.TabIndex = 9
        Me.Label27.Text = "No of rows to check:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Label25.Location = New System.Drawing.Point(31, 61)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(125, 22)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "First field:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtrowstartdup
        '
        Me.txtrowstartdup.Enabled = False
        Me.txtrowstartdup.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtrowstartdup.Location = New System.Drawing.Point(160, 172)
        Me.txtrowstartdup.Name = "txtrowstartdup"
        Me.txtrowstartdup.Size = New System.Drawing.Size(139, 21)
        Me.txtrowstartdup.TabIndex = 5
        Me.txtrowstartdup.Text = "1"
        '
        'txtDupDisplay
        '
        Me.txtDupDisplay.BackColor = System.Drawing.Color.White
        Me.txtDupDisplay.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtDupDisplay.Enabled = False
        Me.txtDupDisplay.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtDupDisplay.ForeColor = System.Drawing.Color.Black
        Me.txtDupDisplay.Location = New System.Drawing.Point(13, 248)
        Me.txtDupDisplay.Multiline = True
        Me.txtDupDisplay.Name = "txtDupDisplay"
        Me.txtDupDisplay.Size = New System.Drawing.Size(437, 57)
        Me.txtDupDisplay.TabIndex = 16
        '
        'txtcheckdup
        '
        Me.txtcheckdup.Enabled = False
        Me.txtcheckdup.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtcheckdup.Location = New System.Drawing.Point(160, 221)
        Me.txtcheckdup.Name = "txtcheckdup"
        Me.txtcheckdup.Size = New System.Drawing.Size(139, 21)
        Me.txtcheckdup.TabIndex = 7
        '
        'TabControlEX1
        '
        Me.TabControlEX1.Appearance = Dotnetrix.Controls.TabAppearanceEX.FlatButtons
        Me.TabControlEX1.BackColor = System.Drawing.Color.White
        Me.TabControlEX1.Controls.Add(Me.tabTPS)
        Me.TabControlEX1.Controls.Add(Me.tabMPS)
        Me.TabControlEX1.Controls.Add(Me.tabdup)
        Me.TabControlEX1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TabControlEX1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControlEX1.ItemSize = New System.Drawing.Size(54, 21)
        Me.TabControlEX1.Location = New System.Drawing.Point(6, 26)
        Me.TabControlEX1.Name = "TabControlEX1"
        Me.TabControlEX1.SelectedIndex = 1
        Me.TabControlEX1.SelectedTabColor = System.Drawing.Color.Gainsboro
        Me.TabControlEX1.SelectedTabFontStyle = System.Drawing.FontStyle.Bold
        Me.TabControlEX1.Size = New System.Drawing.Size(475, 352)
        Me.TabControlEX1.TabColor = System.Drawing.Color.WhiteSmoke
        Me.TabControlEX1.TabIndex = 1
        Me.TabControlEX1.UseVisualStyles = False
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = -1
        Me.MenuItem1.Text = ""
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = -1
        Me.MenuItem3.Text = ""
        '
        'picAdvert
        '
        Me.picAdvert.AutoSize = True
        Me.picAdvert.Location = New System.Drawing.Point(14, 646)
        Me.picAdvert.Name = "picAdvert"
        Me.picAdvert.Size = New System.Drawing.Size(0, 14)
        Me.picAdvert.TabIndex = 62
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.ItemHeight = 13
        Me.ComboBox1.Location = New System.Drawing.Point(97, 56)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(155, 21)
        Me.ComboBox1.TabIndex = 43
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PanelOptions)
        Me.Panel1.Controls.Add(Me.PanelServices)
        Me.Panel1.Controls.Add(Me.PanelLine3)
        Me.Panel1.Controls.Add(Me.PanelOpenFile)
        Me.Panel1.Controls.Add(Me.PanelHeader)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(490, 659)
        Me.Panel1.TabIndex = 64
        '
        'PanelServices
        '
        Me.PanelServices.Controls.Add(Me.Label26)
        Me.PanelServices.Controls.Add(Me.TabControlEX1)
        Me.PanelServices.Location = New System.Drawing.Point(0, 157)
        Me.PanelServices.Name = "PanelServices"
        Me.PanelServices.Size = New System.Drawing.Size(490, 378)
        Me.PanelServices.TabIndex = 72
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.White
        Me.Label26.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label26.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(0, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(490, 25)
        Me.Label26.TabIndex = 64
        Me.Label26.Text = " Choose your screening service"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelLine3
        '
        Me.PanelLine3.BackColor = System.Drawing.Color.Black
        Me.PanelLine3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLine3.Location = New System.Drawing.Point(0, 154)
        Me.PanelLine3.Name = "PanelLine3"
        Me.PanelLine3.Size = New System.Drawing.Size(490, 1)
        Me.PanelLine3.TabIndex = 71
        '
        'PanelOpenFile
        '
        Me.PanelOpenFile.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelOpenFile.Controls.Add(Me.PanelLineTop)
        Me.PanelOpenFile.Controls.Add(Me.Panel5)
        Me.PanelOpenFile.Controls.Add(Me.Label21)
        Me.PanelOpenFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOpenFile.Location = New System.Drawing.Point(0, 25)
        Me.PanelOpenFile.Name = "PanelOpenFile"
        Me.PanelOpenFile.Size = New System.Drawing.Size(490, 129)
        Me.PanelOpenFile.TabIndex = 70
        '
        'PanelLineTop
        '
        Me.PanelLineTop.BackColor = System.Drawing.Color.Black
        Me.PanelLineTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLineTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelLineTop.Name = "PanelLineTop"
        Me.PanelLineTop.Size = New System.Drawing.Size(490, 1)
        Me.PanelLineTop.TabIndex = 72
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.btnOpenFile)
        Me.Panel5.Controls.Add(Me.Label16)
        Me.Panel5.Controls.Add(Me.lblXLfilename)
        Me.Panel5.Controls.Add(Me.btnSaveGrid)
        Me.Panel5.Controls.Add(Me.btnLink)
        Me.Panel5.Controls.Add(Me.chkHeaders)
        Me.Panel5.Location = New System.Drawing.Point(3, 28)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(480, 100)
        Me.Panel5.TabIndex = 66
        '
        'btnOpenFile
        '
        Me.btnOpenFile.BackColor = System.Drawing.Color.Gainsboro
        Me.btnOpenFile.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btnOpenFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpenFile.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnOpenFile.Image = CType(resources.GetObject("btnOpenFile.Image"), System.Drawing.Image)
        Me.btnOpenFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpenFile.Location = New System.Drawing.Point(51, 5)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(167, 30)
        Me.btnOpenFile.TabIndex = 62
        Me.btnOpenFile.Text = "Open data file"
        Me.btnOpenFile.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label16.Location = New System.Drawing.Point(6, 43)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 20)
        Me.Label16.TabIndex = 35
        Me.Label16.Text = "File:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblXLfilename
        '
        Me.lblXLfilename.BackColor = System.Drawing.Color.White
        Me.lblXLfilename.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblXLfilename.ForeColor = System.Drawing.Color.Black
        Me.lblXLfilename.Location = New System.Drawing.Point(51, 42)
        Me.lblXLfilename.Name = "lblXLfilename"
        Me.lblXLfilename.ReadOnly = True
        Me.lblXLfilename.Size = New System.Drawing.Size(411, 21)
        Me.lblXLfilename.TabIndex = 34
        '
        'btnSaveGrid
        '
        Me.btnSaveGrid.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSaveGrid.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btnSaveGrid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveGrid.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnSaveGrid.Image = My.Resources.Resources.save
        Me.btnSaveGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveGrid.Location = New System.Drawing.Point(295, 64)
        Me.btnSaveGrid.Name = "btnSaveGrid"
        Me.btnSaveGrid.Size = New System.Drawing.Size(167, 30)
        Me.btnSaveGrid.TabIndex = 65
        Me.btnSaveGrid.Text = "Save File"
        Me.btnSaveGrid.UseVisualStyleBackColor = False
        Me.btnSaveGrid.Visible = False
        '
        'btnLink
        '
        Me.btnLink.BackColor = System.Drawing.Color.Gainsboro
        Me.btnLink.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btnLink.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLink.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnLink.Image = CType(resources.GetObject("btnLink.Image"), System.Drawing.Image)
        Me.btnLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLink.Location = New System.Drawing.Point(295, 5)
        Me.btnLink.Name = "btnLink"
        Me.btnLink.Size = New System.Drawing.Size(167, 30)
        Me.btnLink.TabIndex = 64
        Me.btnLink.Text = "Link to active Excel"
        Me.btnLink.UseVisualStyleBackColor = False
        '
        'chkHeaders
        '
        Me.chkHeaders.BackColor = System.Drawing.Color.Transparent
        Me.chkHeaders.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkHeaders.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkHeaders.Location = New System.Drawing.Point(51, 69)
        Me.chkHeaders.Name = "chkHeaders"
        Me.chkHeaders.Size = New System.Drawing.Size(170, 22)
        Me.chkHeaders.TabIndex = 36
        Me.chkHeaders.Text = "List has a header row"
        Me.chkHeaders.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(44, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(-1, 3)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(480, 22)
        Me.Label21.TabIndex = 63
        Me.Label21.Text = " Select the data to screen"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelHeader
        '
        Me.PanelHeader.BackColor = System.Drawing.Color.White
        Me.PanelHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelHeader.Controls.Add(Me.PanelMenu)
        Me.PanelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHeader.Location = New System.Drawing.Point(0, 0)
        Me.PanelHeader.Name = "PanelHeader"
        Me.PanelHeader.Size = New System.Drawing.Size(490, 25)
        Me.PanelHeader.TabIndex = 67
        '
        'PanelMenu
        '
        Me.PanelMenu.Controls.Add(Me.menuStrip1)
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenu.Location = New System.Drawing.Point(0, 0)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(490, 25)
        Me.PanelMenu.TabIndex = 69
        '
        'menuStrip1
        '
        Me.menuStrip1.AutoSize = False
        Me.menuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.menuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fileToolStripMenuItem, Me.optionsToolStripMenuItem, Me.helpToolStripMenuItem})
        Me.menuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.menuStrip1.Name = "menuStrip1"
        Me.menuStrip1.Size = New System.Drawing.Size(494, 25)
        Me.menuStrip1.TabIndex = 60
        Me.menuStrip1.Text = "menuStrip1"
        '
        'fileToolStripMenuItem
        '
        Me.fileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.openFileToolStripMenuItem, Me.openActiveSheetToolStripMenuItem, Me.toolStripSeparator3, Me.importIntoDatagridToolStripMenuItem, Me.ExportDataGridToolStripMenuItem, Me.toolStripSeparator2, Me.exitToolStripMenuItem})
        Me.fileToolStripMenuItem.Name = "fileToolStripMenuItem"
        Me.fileToolStripMenuItem.Size = New System.Drawing.Size(37, 21)
        Me.fileToolStripMenuItem.Text = "File"
        '
        'openFileToolStripMenuItem
        '
        Me.openFileToolStripMenuItem.Image = My.Resources.Resources.excel
        Me.openFileToolStripMenuItem.Name = "openFileToolStripMenuItem"
        Me.openFileToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.openFileToolStripMenuItem.Text = "Open file with Excel"
        '
        'openActiveSheetToolStripMenuItem
        '
        Me.openActiveSheetToolStripMenuItem.Image = My.Resources.Resources.excel
        Me.openActiveSheetToolStripMenuItem.Name = "openActiveSheetToolStripMenuItem"
        Me.openActiveSheetToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.openActiveSheetToolStripMenuItem.Text = "Link to active sheet in Excel"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(215, 6)
        '
        'importIntoDatagridToolStripMenuItem
        '
        Me.importIntoDatagridToolStripMenuItem.Image = My.Resources.Resources.desktopcheck
        Me.importIntoDatagridToolStripMenuItem.Name = "importIntoDatagridToolStripMenuItem"
        Me.importIntoDatagridToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.importIntoDatagridToolStripMenuItem.Text = "Open file with LanriTix"
        '
        'ExportDataGridToolStripMenuItem
        '
        Me.ExportDataGridToolStripMenuItem.Image = My.Resources.Resources.save
        Me.ExportDataGridToolStripMenuItem.Name = "ExportDataGridToolStripMenuItem"
        Me.ExportDataGridToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.ExportDataGridToolStripMenuItem.Text = "Save LanriTix file"
        Me.ExportDataGridToolStripMenuItem.Visible = False
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(215, 6)
        '
        'exitToolStripMenuItem
        '
        Me.exitToolStripMenuItem.Image = My.Resources.Resources.close1
        Me.exitToolStripMenuItem.Name = "exitToolStripMenuItem"
        Me.exitToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.exitToolStripMenuItem.Text = "Exit"
        '
        'optionsToolStripMenuItem
        '
        Me.optionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.showOptionsToolStripMenuItem, Me.showTipsToolStripMenuItem, Me.changeCellColoursToolStripMenuItem, Me.toolStripSeparator1, Me.debugModeToolStripMenuItem, Me.clearExcelToolStripMenuItem})
        Me.optionsToolStripMenuItem.Name = "optionsToolStripMenuItem"
        Me.optionsToolStripMenuItem.Size = New System.Drawing.Size(61, 21)
        Me.optionsToolStripMenuItem.Text = "Options"
        '
        'showOptionsToolStripMenuItem
        '
        Me.showOptionsToolStripMenuItem.Checked = True
        Me.showOptionsToolStripMenuItem.CheckOnClick = True
        Me.showOptionsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.showOptionsToolStripMenuItem.Name = "showOptionsToolStripMenuItem"
        Me.showOptionsToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.showOptionsToolStripMenuItem.Text = "Show options"
        '
        'showTipsToolStripMenuItem
        '
        Me.showTipsToolStripMenuItem.Checked = True
        Me.showTipsToolStripMenuItem.CheckOnClick = True
        Me.showTipsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.showTipsToolStripMenuItem.Name = "showTipsToolStripMenuItem"
        Me.showTipsToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.showTipsToolStripMenuItem.Text = "Show tips"
        Me.showTipsToolStripMenuItem.Visible = False
        '
        'changeCellColoursToolStripMenuItem
        '
        Me.changeCellColoursToolStripMenuItem.Name = "changeCellColoursToolStripMenuItem"
        Me.changeCellColoursToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.changeCellColoursToolStripMenuItem.Text = "Change cell colours"
        Me.changeCellColoursToolStripMenuItem.Visible = False
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(175, 6)
        '
        'debugModeToolStripMenuItem
        '
        Me.debugModeToolStripMenuItem.CheckOnClick = True
        Me.debugModeToolStripMenuItem.Name = "debugModeToolStripMenuItem"
        Me.debugModeToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.debugModeToolStripMenuItem.Text = "Debug mode"
        '
        'clearExcelToolStripMenuItem
        '
        Me.clearExcelToolStripMenuItem.Name = "clearExcelToolStripMenuItem"
        Me.clearExcelToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.clearExcelToolStripMenuItem.Text = "Clear Excel"
        '
        'helpToolStripMenuItem
        '
        Me.helpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.onlineHelpToolStripMenuItem, Me.firewallInfoToolStripMenuItem, Me.aboutLanritixToolStripMenuItem})
        Me.helpToolStripMenuItem.Name = "helpToolStripMenuItem"
        Me.helpToolStripMenuItem.Size = New System.Drawing.Size(44, 21)
        Me.helpToolStripMenuItem.Text = "Help"
        '
        'onlineHelpToolStripMenuItem
        '
        Me.onlineHelpToolStripMenuItem.Name = "onlineHelpToolStripMenuItem"
        Me.onlineHelpToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.onlineHelpToolStripMenuItem.Text = "Online Help"
        '
        'firewallInfoToolStripMenuItem
        '
        Me.firewallInfoToolStripMenuItem.Name = "firewallInfoToolStripMenuItem"
        Me.firewallInfoToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.firewallInfoToolStripMenuItem.Text = "Firewall Info"
        '
        'aboutLanritixToolStripMenuItem
        '
        Me.aboutLanritixToolStripMenuItem.Name = "aboutLanritixToolStripMenuItem"
        Me.aboutLanritixToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.aboutLanritixToolStripMenuItem.Text = "About LanriTix..."
        '
        'dataGridView
        '
        Me.dataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dataGridView.Location = New System.Drawing.Point(490, 0)
        Me.dataGridView.Name = "dataGridView"
        Me.dataGridView.Size = New System.Drawing.Size(218, 659)
        Me.dataGridView.TabIndex = 65
        '
        'MenuOpenData
        '
        Me.MenuOpenData.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFileWithExcelToolStripMenuItem, Me.OpenActiveSheetInExcelToolStripMenuItem, Me.OpenFileWithDesktopCheckerToolStripMenuItem})
        Me.MenuOpenData.Name = "MenuOpenData"
        Me.MenuOpenData.Size = New System.Drawing.Size(219, 70)
        '
        'OpenFileWithExcelToolStripMenuItem
        '
        Me.OpenFileWithExcelToolStripMenuItem.Image = My.Resources.Resources.excel
        Me.OpenFileWithExcelToolStripMenuItem.Name = "OpenFileWithExcelToolStripMenuItem"
        Me.OpenFileWithExcelToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.OpenFileWithExcelToolStripMenuItem.Text = "Open new file with Excel"
        '
        'OpenActiveSheetInExcelToolStripMenuItem
        '
        Me.OpenActiveSheetInExcelToolStripMenuItem.Image = My.Resources.Resources.excel
        Me.OpenActiveSheetInExcelToolStripMenuItem.Name = "OpenActiveSheetInExcelToolStripMenuItem"
        Me.OpenActiveSheetInExcelToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.OpenActiveSheetInExcelToolStripMenuItem.Text = "Link to active sheet in Excel"
        '
        'OpenFileWithDesktopCheckerToolStripMenuItem
        '
        Me.OpenFileWithDesktopCheckerToolStripMenuItem.Image = My.Resources.Resources.desktopcheck
        Me.OpenFileWithDesktopCheckerToolStripMenuItem.Name = "OpenFileWithDesktopCheckerToolStripMenuItem"
        Me.OpenFileWithDesktopCheckerToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.OpenFileWithDesktopCheckerToolStripMenuItem.Text = "Open file with LanriTix"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AccessibleName = "New item selection"
        Me.miniToolStrip.AccessibleRole = System.Windows.Forms.AccessibleRole.ComboBox
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.Location = New System.Drawing.Point(148, 5)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.Size = New System.Drawing.Size(404, 30)
        Me.miniToolStrip.TabIndex = 60
        '
        'FrmTPSCheck
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(126, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(708, 659)
        Me.Controls.Add(Me.dataGridView)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.picAdvert)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.menuStrip1
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(450, 480)
        Me.Name = "FrmTPSCheck"
        Me.Text = "LanriTix"
        Me.PanelOptions.ResumeLayout(False)
        Me.PanelOptions.PerformLayout()
        Me.tabMPS.ResumeLayout(False)
        Me.PanelMPS.ResumeLayout(False)
        Me.PanelMPS.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.tabTPS.ResumeLayout(False)
        Me.panelSingleTPS.ResumeLayout(False)
        Me.panelSingleTPS.PerformLayout()
        Me.panelBatchTPS.ResumeLayout(False)
        Me.panelBatchTPS.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.tabdup.ResumeLayout(False)
        Me.PanelDedupe.ResumeLayout(False)
        Me.PanelDedupe.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.TabControlEX1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelServices.ResumeLayout(False)
        Me.PanelOpenFile.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.PanelHeader.ResumeLayout(False)
        Me.PanelMenu.ResumeLayout(False)
        Me.menuStrip1.ResumeLayout(False)
        Me.menuStrip1.PerformLayout()
        CType(Me.dataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuOpenData.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
