' Drives the form's startup and single-number and batch TPS/CTPS screening through the remote
' service, and saves preferences on close. Load first fixes the thread culture, then restores
' saved preferences into the controls and sizes the layout. CheckNumber and CheckNumberBatch send
' user, password and numbers through SendData and pass the reply to ProcessXmlResponse. They then
' read the shared fields TPSPhone, TPSPhoneFlag, ErrorDescription and the balance displays.
' Closing reverses startup: it persists height and the options setting, restores the saved culture
' into CThread and ends the process.
Imports System.ComponentModel
Imports System.Threading
Imports System.Globalization

Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

    Private Sub FrmTPSCheck_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' The culture is set before any setting is parsed, so the Int64.Parse calls for the
            ' colours below always read their stored text under en-US rules.
            Log("Setting culture to en-US")
            System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Catch ex As Exception
            Log("PROBLEM while Setting culture to en-US")
        End Try


        debugModeToolStripMenuItem.Checked = blDebugMode

        Log("Setting options")

        ' Each preference is stored as text by SaveSetting; Boolean.ToString writes "True" or
        ' "False", which Boolean.Parse reads back. Each default here applies only when no value
        ' has been saved yet.
        chkTPS.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "chkTPS", "True"))
        chkCTPS.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "chkCTPS", "True"))
        colorOK = System.Drawing.Color.FromArgb(System.Int64.Parse(GetSetting("DesktopChecker", "Preferences", "colorOK", "-16711872")))
        colorTPS = System.Drawing.Color.FromArgb(System.Int64.Parse(GetSetting("DesktopChecker", "Preferences", "colorTPS", "-65536")))
        ChkColor.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "Color", "True"))
        ChkReplace.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "Replace", "False"))
        ChkFlag.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "Flag", "False"))
        ' Setting Checked raises chkColumnFlag_CheckedChanged whenever the value changes, so that
        ' handler can also run here during startup, in addition to the explicit SetColumnFlag call
        ' below.
        chkColumnFlag.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "ColumnFlag", "True"))
        ChkDelete.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "Delete", "False"))
        chkProgression.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "ShowProgression", "True"))
        chkCopy.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "Copy", "True"))
        chkAutoFlag.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "AutoFlag", "True"))

        showOptionsToolStripMenuItem.Checked = blShowTips

        If chkColumnFlag.Checked = True Then
            Log("Set Column flags")
            Call SetColumnFlag()
        End If

        Dim sPreference As String = GetSetting("DesktopChecker", "Preferences", "height", "")
        If Len(sPreference) <> 0 Then
            Dim lscreenh As Long = 0
            Dim lbackup As String = lscreenh
            Dim lHeight As Long = sPreference
            System.Int64.TryParse(lbackup, lHeight)
            sPreference = lHeight
            If Not lscreenh = 0 Then
                Me.Height = lscreenh
            End If
        End If

        Me.btnColorOK.BackColor = colorOK
        Me.btnColorTPS.BackColor = colorTPS

        ' This reread of "Options" overrides the blShowTips value assigned to the same menu item
        ' above.
        showOptionsToolStripMenuItem.Checked = System.Boolean.Parse(GetSetting("DesktopChecker", "Preferences", "Options", "True"))

        If showOptionsToolStripMenuItem.Checked = False Then
            ' A collapsed panel keeps Visible True with zero height. The final form height is then
            ' computed from the panel's bottom edge, so the options area is either 110 pixels or
            ' absent.
            PanelOptions.Height = 0
        Else
            PanelOptions.Height = 110
        End If

        PanelOptions.Visible = True

        Me.tabTPS.Select()

        Me.txtFlagText.Text = "TPS"

        ' DoEvents lets pending paint messages run before sections are enabled and tabs switched.
        System.Windows.Forms.Application.DoEvents()

        Call SetAllowedSections()

        ' When TPS is disabled, the second tab page is selected so the form does not open on the
        ' disabled TPS tab.
        If TPSDisabled Then
            Me.TabControlEX1.SelectedTab = Me.TabControlEX1.TabPages(1)
        Else
            Me.TabControlEX1.SelectedTab = Me.TabControlEX1.TabPages(0)
        End If

        Call SetAddressOptions()

        Me.Height = PanelOptions.Top + PanelOptions.Height + 55

    End Sub

    Private Sub SetAllowedSections()

        Log("Set allowed sections")

        ' The MPS controls follow MPSDisabled in both directions. The TPS controls below are only
        ' ever switched off here and never switched back on.
        tabMPS.Enabled = Not MPSDisabled
        btnMPSCheck.Enabled = Not MPSDisabled

        If TPSDisabled Then
            btntpsCheck.Enabled = False
            btnManualCheck.Enabled = False
            tabTPS.Enabled = False
        End If

    End Sub

    Private Function CheckNumber(Optional ByVal sPhoneNumber As String = Nothing) As String

        'TPS Variable
        Dim xmlDoc As Xml.XmlDocument

        Dim sNumber As String

        Try

            ' With no argument, or an empty one, the number comes from the text box.
            ' TxtPhoneNumber_KeyPress passes an already cleaned value, so an input that cleans to
            ' empty falls back to the raw box text.
            If Len(sPhoneNumber) = 0 Then
                sNumber = TxtPhoneNumber.Text
            Else
                sNumber = sPhoneNumber
            End If

            'Clean the number to only keep numerical data
            sNumber = CleanNumber(sNumber)

            ' Numbers under 9 digits are rejected and the caller receives "Not a telephone
            ' number". Otherwise a leading 0 is added when missing, e.g. "123456789" becomes
            ' "0123456789".
            If Len(sNumber) < 9 Then
                CheckNumber = "Not a telephone number"
                lblResult.Text = "'" & sNumber & "' is not a valid number"
                lblResult.BackColor = Color.Yellow
                Exit Function
            Else
                If Not Mid(sNumber, 1, 1) = "0" Then
                    sNumber = "0" & sNumber
                End If
            End If

            ' Both boxes ticked sends "tpscheck", TPS alone sends "tpsonlycheck", and every other
            ' case, including neither box ticked, sends "ctpsonlycheck". The payload is
            ' User;Password;number separated by semicolons.
            If chkTPS.Checked = True And chkCTPS.Checked = True Then
                xmlDoc = SendData(sXMLUrl, "tpscheck", User & ";" & Password & ";" & sNumber, 30000)
            ElseIf chkTPS.Checked = True Then
                xmlDoc = SendData(sXMLUrl, "tpsonlycheck", User & ";" & Password & ";" & sNumber, 30000)
            Else
                xmlDoc = SendData(sXMLUrl, "ctpsonlycheck", User & ";" & Password & ";" & sNumber, 30000)
            End If

            'Reading the returned XML
            ProcessXmlResponse(xmlDoc)

            lblTPSCreditsBalance.Text = TpsBalanceDisplay
            lblMpsCreditsBalance.Text = MpsBalanceDisplay

            ' The code reads TPSPhone and TPSPhoneFlag only after ProcessXmlResponse, so it relies
            ' on that call to refresh them. Flag "1" means TPS, "2" CTPS, "3" both, and any other
            ' flag is reported as TPS.
            If TPSPhone = "YES" Then
                Select Case TPSPhoneFlag
                    Case "1"
                        Me.lblResult.Text = "'" & sNumber & "' is TPS registered"
                    Case "2"
                        Me.lblResult.Text = "'" & sNumber & "' is CTPS registered"
                    Case "3"
                        Me.lblResult.Text = "'" & sNumber & "' is TPS and CTPS registered"
                    Case Else
                        Me.lblResult.Text = "'" & sNumber & "' is TPS registered"
                End Select
                Me.lblResult.ForeColor = Color.White
                Me.lblResult.BackColor = Color.FromArgb(255, 255, 0, 0)
            ElseIf TPSPhone = "NO" Then
                If chkTPS.Checked = True And chkCTPS.Checked = True Then
                    Me.lblResult.Text = "'" & sNumber & "' is not TPS or CTPS registered"
                ElseIf chkTPS.Checked = True Then
                    Me.lblResult.Text = "'" & sNumber & "' is not TPS registered"
                Else
                    Me.lblResult.Text = "'" & sNumber & "' is not CTPS registered"
                End If
                Me.lblResult.ForeColor = Color.Black
                Me.lblResult.BackColor = Color.FromArgb(255, 0, 255, 0)
            Else
                ' Any answer other than YES or NO is rewritten to "NOT FOUND" in the shared field
                ' itself, so later readers of TPSPhone see that value too.
                TPSPhone = "NOT FOUND"
                Me.lblResult.Text = "Number not found"
            End If

            ' If an exception is caught, the function's return value was never assigned and the
            ' caller receives Nothing.
            CheckNumber = TPSPhone
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

            Log("Unexpected Error: " & Err.Number.ToString & "  " & Err.Description & vbCrLf & ex.ToString)

            MsgBox(Err.Number & " - " & Err.Description & vbCrLf & "Please verify the telephone number", vbExclamation)

        End Try

    End Function

    ''' <summary>
    ''' Sorts a comma-separated list in ascending string order by repeated selection of the smallest
    ''' remaining entry. For example, "b,a,c" picks "a", then "b", then "c" and returns "a,b,c".
    ''' </summary>
    Private Function SortList(ByVal sList As String) As String

        Dim sarray() As String
        ' The run of Z characters acts as an upper bound, so only entries that compare below it
        ' can be picked. Each picked slot is set to Nothing so that Len skips it on later passes.
        Dim sSearch As String = "ZZZZZZZZZZZZZZZZZ"
        Dim iListID As String
        Dim ssortedlist As String = Nothing
        Dim z As Integer
        Dim zz As Integer = 0

        If Len(sList) = 0 Then
            Return ssortedlist
        Else
            sarray = Split(sList, ",")
            For z = 0 To UBound(sarray)
                sSearch = "ZZZZZZZZZZZZZZZZZZZ"
                For zz = 0 To UBound(sarray)
                    If Len(sarray(zz)) = 0 Then
                    Else
                        If sarray(zz) < sSearch Then
                            sSearch = sarray(zz)
                            iListID = zz
                        End If
                    End If
                Next
                ssortedlist = ssortedlist & sarray(iListID) & ","
                sarray(iListID) = Nothing
            Next

        End If

        If Len(ssortedlist) = 0 Then
        Else
            ' Drops the trailing comma that each append leaves behind.
            ssortedlist = Mid(ssortedlist, 1, Len(ssortedlist) - 1)
        End If

        Return ssortedlist

    End Function

    Private Function CheckDedupeCredits(ByVal sFilename As String, ByVal lAmount As Long) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Returns TPSPhone and TPSPhoneFlag joined by "#", e.g. "YES#3"; an error gives "ERROR#"
    ''' because the flag is cleared. A lScreeningType of -1 means the mode is derived from the check
    ''' boxes: 0 for both, 1 for TPS only, 2 otherwise.
    ''' </summary>
    Private Function CheckNumberBatch(ByVal Phonenumberlist As String, Optional ByVal blRetry As Boolean = False, Optional ByVal lScreeningType As Long = -1) As String

        'TPS Variables
        Dim xmlDoc As Xml.XmlDocument

        'Determining the screening type
        If lScreeningType = -1 Then
            If chkTPS.Checked = True And chkCTPS.Checked = True Then
                lScreeningType = 0
            ElseIf chkTPS.Checked = True Then
                lScreeningType = 1
            Else
                lScreeningType = 2
            End If
        End If

        Try

            Select Case lScreeningType
                Case 0
                    xmlDoc = SendData(sXMLUrl, "TPSCheckBatch", User & ";" & Password & ";" & Phonenumberlist, 20000)
                Case 1
                    xmlDoc = SendData(sXMLUrl, "TPSOnlyCheckBatch", User & ";" & Password & ";" & Phonenumberlist, 20000)
                Case 2
                    xmlDoc = SendData(sXMLUrl, "CTPSOnlyCheckBatch", User & ";" & Password & ";" & Phonenumberlist, 20000)
                ' Any unknown screening type falls back to the combined TPS and CTPS batch
                ' operation.
                Case Else
                    xmlDoc = SendData(sXMLUrl, "TPSCheckBatch", User & ";" & Password & ";" & Phonenumberlist, 20000)
            End Select

            'Reading the returned XML
            If Not IsNothing(xmlDoc) Then
                ProcessXmlResponse(xmlDoc)
                lblTPSCreditsBalance.Text = TpsBalanceDisplay
                lblMpsCreditsBalance.Text = MpsBalanceDisplay
            Else
                If blRetry Then
                    ' The retry passes the screening type already chosen, so toggling the check
                    ' boxes during a retry does not change the mode. It is tried once, and its
                    ' result is returned as it stands.
                    Log("Retry CheckNumberBatch")
                    Return CheckNumberBatch(Phonenumberlist, False, lScreeningType)
                Else
                    ' A Nothing reply on the first attempt only raises a retry when the caller
                    ' asked for one. Otherwise it is treated as a time-out and the result is
                    ' marked ERROR.
                    MsgBox("The connection has timed-out." & vbCrLf & "Please check that your internet connection.", vbExclamation)
                    TPSPhone = "ERROR"
                    Log("ERROR: Connection Time-Out")
                End If
            End If

            If Len(ErrorDescription) <> 0 Then
                Log("Error " & ErrorCode & vbCrLf & ErrorDescription, True)
            End If

            ' These two service messages are also shown to the user. The credit message is
            ' reworded before display, and any non-empty ErrorDescription then forces the ERROR
            ' result.
            If ErrorDescription = "No enough credit available" Or ErrorDescription = "Invalid login details" Then
                ErrorDescription = Replace(ErrorDescription, "No enough credit available", "Not enough credits")
                MsgBox(ErrorDescription, vbExclamation)
                Log("ERROR: No enough credits or invalid login details")
            End If

            If Len(ErrorDescription) <> 0 Then
                TPSPhone = "ERROR"
            End If

            Log("TPSPHONE result: " & TPSPhone)

            If TPSPhone = "ERROR" Then
                TPSPhoneFlag = Nothing
            End If

            System.Windows.Forms.Application.DoEvents()

            Return TPSPhone & "#" & TPSPhoneFlag

        Catch ex As Exception

            Log("Unexpected Error: " & Err.Number.ToString & " -- " & Err.Description & vbCrLf & ex.ToString, True)

            MsgBox(Err.Number & " - " & Err.Description & vbCrLf & "Please verify the Phone Number", vbExclamation)

            ' An exception returns plain "ERROR" with no "#" separator, unlike the other error
            ' path.
            Return "ERROR"

        End Try

    End Function

    ''' <summary>
    ''' Overriding with an empty body means the base OnClosed is not called, so Closed event
    ''' handlers on this form are not raised.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As EventArgs)

    End Sub

    Private Sub chkColumnFlag_CheckedChanged(sender As Object, e As EventArgs) Handles chkColumnFlag.CheckedChanged

        ' Unticking keeps the current column text. Only ticking recomputes it, and either way the
        ' new state is persisted.
        If chkColumnFlag.Checked Then
            SetColumnFlag()
        End If

        Try
            SaveSetting("DesktopChecker", "Preferences", "ColumnFlag", chkColumnFlag.Checked.ToString)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub SetColumnFlag()

        If blSourceIsDGW Then
            'Not interested
        Else
            Dim scolumnletter As String = Nothing

            Try
                ' Targets the first column right of oApp's used range. A range starting at column
                ' 1 with 3 columns gives 4, which NumberToLetter turns into the text shown. On
                ' failure the box is set to Nothing, which empties it.
                scolumnletter = NumberToLetter(oApp.UsedRange.Column + oApp.UsedRange.Columns.Count)
            Catch ex As Exception
                Log("ERROR SETCOLUMN FLAG: " & vbCrLf & ex.ToString)
            End Try

            txtTPSCol.Text = scolumnletter
        End If

    End Sub

    Private Sub txtFlagText_Validated(sender As Object, e As EventArgs) Handles txtFlagText.Validated
        Try
            SaveSetting("DesktopChecker", "Preferences", "TPSFlag", Me.txtFlagText.Text)
        Catch ex As Exception
            Log("ERROR FlagText_Validated:" & vbCrLf & ex.ToString)
        End Try
    End Sub

    Private Sub FrmTPSCheck_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        'Save Setting until the form is closed
        Try
            ' Height and the options state are written only here. Load reads Options back to
            ' choose the panel height.
            SaveSetting("DesktopChecker", "Preferences", "Height", Me.Height.ToString)
            SaveSetting("DesktopChecker", "Preferences", "Options", showOptionsToolStripMenuItem.Checked.ToString)
        Catch 'Error handling here is not required
        End Try

        'Kill rogue excel processes
        Try
            KillRogueExcel()
        Catch

        End Try

        Try
            Log("Restoring local settings")
            ' CThread holds the culture to restore in place of the en-US culture set during Load.
            Thread.CurrentThread.CurrentCulture = CThread 'The culture settings are part of the thread
        Catch
            Log("Error restoring local settings")
        End Try

        'Close the application
        End

    End Sub

    Private Sub BtnMinimise_Click(sender As Object, e As EventArgs)
        Me.WindowState = FormWindowState.Minimized
    End Sub


    Private Sub imgGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub RefreshCredits()

        ' Uses the same User;Password credentials and shared balance fields as the checks, but
        ' sends only the credit query.
        ProcessXmlResponse(SendData(sXMLUrl, "CheckCredits", User & ";" & Password, 30000))

        lblTPSCreditsBalance.Text = TpsBalanceDisplay
        lblMpsCreditsBalance.Text = MpsBalanceDisplay

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub TxtPhoneNumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtPhoneNumber.KeyPress

        'Check number
        If Asc(e.KeyChar) = Keys.Enter Then
            Dim sNumber As String = CleanNumber(TxtPhoneNumber.Text)
            CheckNumber(sNumber)
        End If

    End Sub

    Private Sub TxtCheckNumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtCheckNumber.KeyPress
        If Asc(e.KeyChar) = Keys.Enter Then
            StartBatchProcessing()
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub picMPSAuto_Click(sender As Object, e As EventArgs)
        StartMPSBatchProcessing()
    End Sub

    ''' <summary>
    ''' Adds a non-empty column to the shared list or flags it as a duplicate. An empty value sets
    ''' the missing flag only when the field is required. Flags are only ever set to True, so they
    ''' accumulate across calls.
    ''' </summary>
    Private Sub checkMappingItem(ByRef lstMapping As Generic.List(Of String), ByVal sItem As String, ByRef blDuplicate As Boolean, ByRef blMissingMapping As Boolean, ByVal blRequired As Boolean)
        If sItem = "" Then
            If blRequired Then
                blMissingMapping = True
            End If
        Else
            If lstMapping.Contains(sItem) Then
                blDuplicate = True
            Else
                lstMapping.Add(sItem)
            End If
        End If
    End Sub

    Private Function CheckMapping() As Boolean

        Dim blMissingMapping As Boolean = False
        Dim blDuplicateMapping As Boolean = False
        Dim lstMapping As New Generic.List(Of String)

        'Postcode is required
        checkMappingItem(lstMapping, txtColPostcode.Text, blDuplicateMapping, blMissingMapping, True)

        'address is required
        checkMappingItem(lstMapping, txtColAddress.Text, blDuplicateMapping, blMissingMapping, True)

        checkMappingItem(lstMapping, txtColName.Text, blDuplicateMapping, blMissingMapping, False)

        checkMappingItem(lstMapping, txtColFirstname.Text, blDuplicateMapping, blMissingMapping, False)
        'Initial is optional
        checkMappingItem(lstMapping, txtColInitial.Text, blDuplicateMapping, blMissingMapping, False)

        ''Checking for mapping errors
        If blMissingMapping Then
            MsgBox("Please make sure that the address and postcode columns are mapped." & vbCrLf & "Address and postcode are required. Initial, Firstname and Surname are all optional.", vbExclamation, sAppName)
            Return (False)
        ElseIf blDuplicateMapping Then
            MsgBox("Two or more fields have been mapped to the same column." & vbCrLf & "Please check and try again.", vbExclamation, sAppName)
            Return (False)
        Else
            ' A first name or initial requires a surname column, which is txtColName.
            If Len(txtColFirstname.Text) <> 0 Or Len(txtColInitial.Text) <> 0 Then
                If Len(txtColName.Text) = 0 Then
                    MsgBox("You need to also map the surname field if you wish to screen your data on a firstname or inital level.", vbExclamation, sAppName)
                    Return (False)
                End If
            End If
        End If

        Return (True)

    End Function

End Class
