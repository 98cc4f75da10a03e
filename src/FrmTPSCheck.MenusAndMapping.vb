' Drives the checker form's menu commands, the labels and options that change with the selected
' tab, the chained duplicate-column pickers and the link to a running Excel sheet.
' SetAddressOptions relabels the shared Replace, Flag and Delete check boxes and the flag text for
' the current tab. switchSource moves the form between grid mode and Excel mode, and
' LinkActiveSheet calls both before it attaches to Excel. The Find Duplicates click checks
' availability, an open document and a chosen column, then branches on blSourceIsDGW to grid or
' Excel batch processing. Preferences are saved with SaveSetting, and any errors from it are
' ignored.
Imports Microsoft.Win32
Imports System.Globalization
Imports System.Windows.Forms
Imports System.Threading
Imports iTextSharp.text.pdf
Imports iTextSharp.text.xml
Imports iTextSharp.text
Imports System.IO
Imports System.IO.Packaging
Imports System.Math
Imports datacleansing
Imports System.Globalization.CultureInfo


Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Replace, Flag and Delete check boxes and txtFlagText are shared by the MPS, TPS and
    ''' dedupe tabs, so their captions and visibility are set again here each time the tab or source
    ''' changes.
    ''' </summary>
    Private Sub SetAddressOptions()

        Log("Set address options", False)
        ' SetColumnFlag runs before the tab test, so it runs even when the Select Case below
        ' matches no tab or throws.
        SetColumnFlag()

        Try
            ' Only the three named tabs are handled; any other tab leaves the controls as they
            ' were, and any exception is caught and ignored with no log entry.
            Select Case (TabControlEX1).SelectedTab.Name
                Case "tabMPS"
                    Log("Set MPS tab", False)
                    chkProgression.Visible = True
                    ChkReplace.Text = "Replace value by ""MPS"""
                    ChkFlag.Text = "Add 'MPS' before the address"
                    ChkDelete.Text = "Delete MPS addresses"
                    txtFlagText.Text = "MPS"
                    txtColInitial.Enabled = True

                    ChkDelete.Visible = True
                    ChkReplace.Visible = True
                    ' Choosing the MPS tab clears any initial column picked earlier.
                    txtColInitial.Text = Nothing

                    chkCopy.Visible = False
                    chkAutoFlag.Visible = False
                    RefreshCredits()
                Case "tabTPS"
                    Log("Set TPS tab", False)

                    ChkReplace.Text = "Replace value by ""TPS"""
                    ChkFlag.Text = "Add 'TPS' before the number"
                    ChkDelete.Text = "Delete TPS numbers"

                    chkAutoFlag.Visible = True
                    txtFlagText.Text = "TPS"
                    ChkDelete.Visible = True
                    ChkReplace.Visible = True
                    TxtCheckNumber.Enabled = True
                    chkProgression.Visible = True
                    chkCopy.Visible = False

                    ' With automatic flagging on, the flag text shows the combined label and is
                    ' locked, so it cannot be edited until auto flagging is turned off.
                    If chkAutoFlag.Checked = True Then
                        txtFlagText.Text = "TPS/CTPS/BOTH"
                        txtFlagText.Enabled = False
                    Else
                        txtFlagText.Text = "TPS"
                        txtFlagText.Enabled = True
                    End If


                Case "tabdup"
                    Log("Set dedupe tab", False)
                    txtFlagText.Text = "DUP"

                    ChkDelete.Text = "Delete the secondary duplicate"
                    ChkDelete.Visible = True
                    ChkFlag.Text = "Add 'DUP' on the secondary duplicate"
                    ChkReplace.Text = "Sort the duplicate(s) to the top"
                    ChkReplace.Visible = True
                    ' In grid mode the dedupe tab shows the progression option and hides copy;
                    ' with an Excel source it does the reverse. This matches switchSource.
                    If blSourceIsDGW = True Then
                        chkCopy.Visible = False
                        chkProgression.Visible = True
                    Else
                        chkCopy.Visible = True
                        chkProgression.Visible = False
                    End If

            End Select

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmbTelephone_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTelephone.SelectedIndexChanged

    End Sub

    Private Sub chkInitial_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnInitial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The first-name and initial columns exclude each other: picking one clears the other.
    ''' Clearing one leaves the other as it is.
    ''' </summary>
    Private Sub txtColFirstname_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtColFirstname.SelectedIndexChanged
        If txtColFirstname.SelectedItem <> "" Then txtColInitial.SelectedItem = ""
    End Sub

    Private Sub txtColInitial_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtColInitial.SelectedIndexChanged
        If txtColInitial.SelectedItem <> "" Then txtColFirstname.SelectedItem = ""
    End Sub

    Private Sub txtColAddress_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtColAddress.SelectedIndexChanged

    End Sub

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub grpAutomatic_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub mnuFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub mnuFirewallInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnBuyCredits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            System.Diagnostics.Process.Start("https://www.selrarex.example/services/tps-check/batch/desktop-checker/")
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the last space-separated word of a name, or Nothing for empty or whitespace-only
    ''' input. For example, "  John   Smith " trims to "John   Smith". Replace turns the three
    ''' spaces into two, and Split gives "John", "", "Smith", so the result is "Smith". A one-word
    ''' name comes back unchanged.
    ''' </summary>
    Private Function GetSurname(ByVal sFullName As String) As String

        Dim saName() As String
        Dim sResult As String

        sResult = Trim(sFullName)

        If Len(sResult) = 0 Then
            GetSurname = Nothing
            Exit Function
        End If

        sResult = Replace(sResult, "  ", " ")
        saName = Split(sResult, " ")

        GetSurname = saName(UBound(saName))

        Exit Function

    End Function

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtcheckdup.TextChanged

    End Sub


    ''' <summary>
    ''' Checks run in order: feature availability, an open document, a default start row, and at
    ''' least one duplicate column. The first check that fails shows a message and stops.
    ''' </summary>
    Private Sub checkduplicate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles checkduplicate.Click

        ' These run before tabdup.Enabled is tested, so the test sees whatever state they leave.
        RefreshCredits()
        SetAllowedSections()

        If (tabdup.Enabled = True) Then

        Else
            MsgBox("The Find Duplicates option is not available." & vbNewLine & "To enable this function, please contact Selrarex Ltd on 01632 960000", MsgBoxStyle.Information, sAppName)
            Exit Sub
        End If

        If Len(lblXLfilename.Text) = 0 Then
            MsgBox("You need to open an Excel document." & vbNewLine & "Go to 'File' and choose 'Open file with Excel' to open the document in Excel, or 'Open file with LanriTix' to open within this app.", MsgBoxStyle.Information, sAppName)
            Exit Sub
        End If

        ' An empty start row defaults to 1 so the batch step has a number to read.
        If Len(txtRowStartTPS.Text) = 0 Then
            txtRowStartTPS.Text = "1"
        End If

        If Len(dufirst.Text) = 0 Then
            MsgBox("Please select at least one column.", MsgBoxStyle.Exclamation, sAppName)
            Exit Sub
        End If

        ' The grid path returns here and skips the Excel row-count setup below.
        If (blSourceIsDGW = True) Then
            StartduplicateDGWBatchProcessing()
            Exit Sub
        End If


        ' With headers on, the start row becomes 2 and the count drops by one. For example, 500
        ' from LastCellPosition gives start row 2 and a count of 499. The string is converted to a
        ' number for the subtraction.
        txtcheckdup.Text = LastCellPosition(1, False)
        If chkHeaders.Checked = True Then
            txtrowstartdup.Text = "2"
            txtcheckdup.Text -= 1
        Else
            txtrowstartdup.Text = "1"
        End If

        StartduplicateBatchProcessing()


    End Sub

    ''' <summary>
    ''' The four duplicate pickers form a chain: each one is enabled only after the one before it
    ''' has a value. Blanking a picker clears and disables every picker after it.
    ''' </summary>
    Private Sub dufirst_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dufirst.SelectedIndexChanged
        If dufirst.SelectedIndex < 0 Then

            'The first column has been blanked out.  Blank all other columns.
            dusecond.Text = Nothing
            duthird.Text = Nothing
            dufourth.Text = Nothing
            dusecond.Enabled = False
            duthird.Enabled = False
            dufourth.Enabled = False

        Else

            dusecond.Enabled = True

        End If

    End Sub

    Private Sub dusecond_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dusecond.SelectedIndexChanged

        ' Unlike dufirst, which reacts only to index -1, this picker treats index 0 the same as no
        ' selection and clears the pickers after it.
        If dusecond.SelectedIndex <= 0 Then
            'blank out the columns that follow it
            duthird.Text = Nothing
            dufourth.Text = Nothing
            duthird.Enabled = False
            dufourth.Enabled = False
        Else
            duthird.Enabled = True
        End If

    End Sub

    Private Sub duthird_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles duthird.SelectedIndexChanged
        If duthird.SelectedIndex <= 0 Then
            'blank out the columns that follow it
            dufourth.Text = Nothing
            dufourth.Enabled = False
        Else
            dufourth.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Saves the copy option at once on every change, as the text "True" or "False".
    ''' </summary>
    Private Sub chkCopy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCopy.CheckedChanged
        Try

            SaveSetting("DesktopChecker", "Preferences", "Copy", chkCopy.Checked.ToString)

        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Puts back the thread culture kept in CThread, then End stops the process at once, without
    ''' the form's normal closing events.
    ''' </summary>
    Private Sub picClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Log("Restoring local settings", False)
            System.Threading.Thread.CurrentThread.CurrentCulture = CThread
        Catch ex As Exception
            Log("Error restoring local settings", False)
        End Try

        End

    End Sub

    Private Sub picMinimise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.WindowState = FormWindowState.Minimized

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub OnlineHelpToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles onlineHelpToolStripMenuItem.Click
        Try
            System.Diagnostics.Process.Start("https://www.selrarex.example/services/tps-check/batch/desktop-tps-check-help/")
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' FirewallInfo returning Nothing or an empty string both give a length of 0, which shows the
    ''' failure message.
    ''' </summary>
    Public Sub FirewallInfoToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles firewallInfoToolStripMenuItem.Click
        Dim sInfo As String = Nothing

        sInfo = FirewallInfo()

        If Len(sInfo) = 0 Then
            MsgBox("Could not retrieve firewall information", MsgBoxStyle.Information, sAppName)
        Else
            MsgBox(sInfo, MsgBoxStyle.Information, "Firewall Info")
        End If

    End Sub

    Public Sub AboutLanritixToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aboutLanritixToolStripMenuItem.Click
        Dim aboutForm = New frmAbout()
        aboutForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' The Yes/No prompt guards KillRogueExcel, and a wait cursor is shown while it runs.
    ''' </summary>
    Public Sub ClearExcelToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearExcelToolStripMenuItem.Click

        If MsgBox("This will close any orphan Excel process running on your machine." & vbNewLine & "This will not affect your open documents." & vbNewLine & "Continue?", MsgBoxStyle.YesNo, sAppName) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            KillRogueExcel()
            Me.Cursor = Cursors.Default
            MsgBox("Cleared.", , sAppName)
        End If

    End Sub

    Public Sub DebugModeToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles debugModeToolStripMenuItem.Click
        blDebugMode = debugModeToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Hiding the options panel shrinks the form to end at the bottom of PanelServices. Showing it
    ''' sets the panel to 110 pixels and adds 35 below it. For example, a panel top of 300 gives a
    ''' form height of 445.
    ''' </summary>
    Public Sub ShowOptionsToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles showOptionsToolStripMenuItem.Click

        If Not showOptionsToolStripMenuItem.Checked Then
            PanelOptions.Height = 0
            PanelOptions.Visible = False
            Me.Height = (PanelServices.Top + PanelServices.Height)
        Else
            PanelOptions.Height = 110
            Me.Height = (PanelOptions.Top + PanelOptions.Height) + 35
            PanelOptions.Visible = True
        End If

        Try
            SaveSetting("DesktopChecker", "Preferences", "Options", showOptionsToolStripMenuItem.Checked.ToString)
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' The setting is stored inverted, as DoNotShowTips, while blShowTips keeps the menu item's
    ''' checked state directly.
    ''' </summary>
    Public Sub ShowTipsToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles showTipsToolStripMenuItem.Click
        Try
            SaveSetting("DesktopChecker", "Preferences", "DoNotShowTips", (Not showTipsToolStripMenuItem.Checked).ToString)
        Catch ex As Exception
            'do nothing
        End Try
        blShowTips = showTipsToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Grid mode gives a resizable 900-pixel form that can be maximised and shows the cell-colour
    ''' menu. Excel mode restores a fixed 490-pixel normal window and shows the target column box.
    ''' </summary>
    Public Sub switchSource(ByVal blSwitchIsToDGW As Boolean)

        If blSwitchIsToDGW Then
            blSourceIsDGW = True
            Me.Width = 900
            FormBorderStyle = FormBorderStyle.Sizable
            lblInColumn.Text = "in new column"
            txtTPSCol.Visible = False
            MaximizeBox = True
            chkCopy.Visible = False
            chkProgression.Visible = True
            changeCellColoursToolStripMenuItem.Visible = True
        Else
            blSourceIsDGW = False
            MaximizeBox = False
            WindowState = FormWindowState.Normal
            Me.Width = 490
            FormBorderStyle = FormBorderStyle.FixedSingle
            lblInColumn.Text = "in column"
            txtTPSCol.Visible = True
            ' Copy and progression are swapped only when the dedupe tab is selected, so that
            ' SetAddressOptions and this method stay consistent.
            If TabControlEX1.SelectedTab.Name = "tabdup" Then
                chkCopy.Visible = True
                chkProgression.Visible = False
            End If
            changeCellColoursToolStripMenuItem.Visible = False
        End If

        ' Repeats the TPS flag-text rule from SetAddressOptions, so switching source resets the
        ' flag text even on other tabs.
        If chkAutoFlag.Checked Then
            txtFlagText.Text = "TPS/CTPS/BOTH"
            txtFlagText.Enabled = False
        Else
            txtFlagText.Text = "TPS"
            txtFlagText.Enabled = True
        End If

    End Sub

    Public Sub OpenActiveSheetToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openActiveSheetToolStripMenuItem.Click
        LinkActiveSheet()
    End Sub

    ''' <summary>
    ''' Attaches to a running Excel instance in three guarded steps. blContinue stops the later
    ''' steps once Excel or its active sheet cannot be reached. The column mappings after the steps
    ''' are reset in every case.
    ''' </summary>
    Public Sub LinkActiveSheet()
        Dim blContinue As Boolean = True

        lblXLfilename.Text = Nothing
        ' Excel mode and the tab options are set before attaching, so the form shows Excel mode
        ' even if no Excel is found.
        switchSource(False)
        SetAddressOptions()

        Try
            ' GetObject with no path attaches to an Excel process that is already running; it does
            ' not start a new one.
            oXL = GetObject(, "Excel.Application")
        Catch ex As Exception
            Log("OPEN ACTIVE SHEET, no active Excel found: " & vbNewLine & ex.ToString, False)
            MsgBox("No active Excel found.", MsgBoxStyle.Exclamation, sAppName)
            blContinue = False
        End Try

        Try
            If blContinue Then
                ' oApp holds the active worksheet, and later code reads its name and used range
                ' from it.
                oApp = oXL.ActiveSheet
            End If
        Catch ex As Exception
            Log("OPEN ACTIVE SHEET, no active excel found: " & vbNewLine & ex.ToString, False)
            MsgBox("No active Excel sheet found.", MsgBoxStyle.Exclamation, sAppName)
            blContinue = False
        End Try

        Try
            If blContinue Then
                lblXLfilename.Text = oXL.ActiveWorkbook.Name & " [" & oApp.Name & "]"
                ' The used-range row count seeds all three row-count boxes at once. LoadHeaders
                ' reads the header check box before it is cleared further down.
                TxtCheckNumber.Text = oApp.UsedRange.Rows.Count
                txtCheckMPS.Text = oApp.UsedRange.Rows.Count
                txtcheckdup.Text = oApp.UsedRange.Rows.Count
                LoadHeaders(chkHeaders.Checked)

                If oXL.ActiveWorkbook.ReadOnly Then
                    MsgBox("Warning: this document is read-only." & vbNewLine & "It may already be open or is in a read-only location", MsgBoxStyle.Information, sAppName)
                End If

                oXL.Visible = True
                oXL.WindowState = -4137
                SetForegroundWindow(oXL.Hwnd)
            End If
        Catch ex As Exception
            Log("OPEN ACTIVE SHEET, no active excel sheet found: " & vbNewLine & ex.ToString, False)
            MsgBox("No active Excel sheet found.", MsgBoxStyle.Exclamation, sAppName)
        End Try

        txtTPSCol.Text = Nothing
        SetColumnFlag()
        txtColAddress.Text = Nothing
        txtColName.Text = Nothing
        txtColPostcode.Text = Nothing
        chkHeaders.Checked = False
        ' Setting TopMost on and then off raises the form above other windows without keeping it
        ' always on top.
        TopMost = True
        TopMost = False
        ' The grid export controls are hidden because the source is now Excel.
        btnSaveGrid.Visible = False
        ExportDataGridToolStripMenuItem.Visible = False

    End Sub

    Public Sub OpenFileToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openFileToolStripMenuItem.Click
        OpenWithExcel()
    End Sub

End Class
