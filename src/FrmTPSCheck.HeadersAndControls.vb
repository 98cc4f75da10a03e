' Drives the data-preparation side of the screening form: it reads column headers from the open
' Excel sheet or the grid, fills the column-mapping combo boxes, checks credits and mappings, and
' then hands off to the batch or single-number routines. LoadHeaders and chkHeaders_CheckedChanged
' rebuild the same combo boxes with a blank first entry, so index i lines up with source column i.
' The TPS/CTPS and MPS button handlers validate in a fixed order before any processing starts:
' credits, open file, mapping, then a default start row. Preference check boxes and colours are
' saved to the VB settings store as they change, with save errors ignored. LockScreen disables the
' options while a batch runs.
Partial Public Class FrmTPSCheck
    Inherits Form

    ''' <summary>
    ''' Builds a comparison key by keeping only lower-case letters and digits after lower-casing,
    ''' then shortening common address and company words. For example, "12 Main Street, Ltd."
    ''' becomes "12mainst" followed by "ltd", and "Oak Drive" becomes "oakdr".
    ''' </summary>
    Private Function cleanstring(ByVal s As String) As String
        Dim lWord As Integer
        Dim lAscii As Integer
        Dim StartLetter, EndLetter As Integer
        Dim StartNumber, EndNumber As Integer

        StartLetter = Asc("a")
        EndLetter = Asc("z")
        StartNumber = Asc("0")
        EndNumber = Asc("9")

        s = LCase(s)
        ' Mid and Len are 1-based, so the loop covers every character; anything outside a-z and
        ' 0-9, including spaces and punctuation, is dropped.
        For lWord = 1 To Len(s)
            lAscii = Asc(Mid(s, lWord, 1))
            If lAscii >= StartLetter And lAscii <= EndLetter OrElse lAscii >= StartNumber And lAscii <= EndNumber Then
                cleanstring = cleanstring & Mid(s, lWord, 1)
            End If
        Next
        ' The replacements run on the compacted text, so they also match inside longer runs, such
        ' as "broadroad" becoming "broadrd", and they run in this order.
        cleanstring = Replace(cleanstring, "street", "st")
        cleanstring = Replace(cleanstring, "road", "rd")
        cleanstring = Replace(cleanstring, "avenue", "ave")
        cleanstring = Replace(cleanstring, "limited", "ltd")
        cleanstring = Replace(cleanstring, "drive", "dr")


    End Function

    ''' <summary>
    ''' Fills the header and column-number arrays and every mapping combo box from the sheet's used
    ''' range. Headers come from row 1 when FirstLineHeaders is set, otherwise from labels such as
    ''' "(Column C)".
    ''' </summary>
    Private Sub LoadHeaders(Optional ByVal FirstLineHeaders As Boolean = False)

        If Not IsNothing(oApp) Then
            Dim iFrom = 1

            Dim iUntil As Integer
            Try
                ' This is the last used column number. The loop below starts at 1, so empty
                ' columns to the left of the used range still get entries, which keeps each
                ' entry's position equal to its sheet column.
                iUntil = oApp.UsedRange.Column + oApp.UsedRange.Columns.Count - 1
            Catch ex As Exception
                Log("LOADHEADERS   The Excel document cannot be found" + ex.ToString, False)
                MsgBox("The Excel document cannot be found", MsgBoxStyle.Exclamation, sAppName)
            End Try

            Dim sheadersComma, scolumnsComma As String
            Dim stemp As String
            Dim i As Integer
            Dim iPosition As Integer

            ' The leading comma makes the first split element empty. With three columns the header
            ' text is ",Name,Addr,Post" after trimming, which splits into {"", "Name", "Addr",
            ' "Post"}, so arrHeaders(1) is column A and arrColumns(1) is "1".
            sheadersComma += ","
            scolumnsComma += ","
            Try
                For iPosition = iFrom To iUntil
                    If FirstLineHeaders Then
                        stemp = oApp.Cells.Item("1", NumberToLetter(iPosition)).value
                        If Len(stemp) = 0 Then stemp = "(Column " + NumberToLetter(iPosition) + ")"
                        ' Commas inside a header are swapped for "_" because the list is later
                        ' split on commas; "Smith, J" would otherwise become two entries and shift
                        ' every later column's index.
                        sheadersComma += Replace(stemp, ",", "_") + ","
                        scolumnsComma += iPosition.ToString + ","
                    Else
                        sheadersComma += "(Column " + NumberToLetter(iPosition) + "),"
                        scolumnsComma += iPosition.ToString + ","
                    End If
                Next
                ' Drops the trailing comma so that Split does not add an empty last element.
                sheadersComma = Mid(sheadersComma, 1, Len(sheadersComma) - 1)
                scolumnsComma = Mid(scolumnsComma, 1, Len(scolumnsComma) - 1)

                arrHeaders = Split(sheadersComma, ",")
                arrColumns = Split(scolumnsComma, ",")
            Catch ex As Exception
                ' The lists and the boxes are left as they were, so they still agree.
                Log("LOADHEADERS   The Excel document cannot be read" + ex.ToString, False)
                MsgBox("The Excel document cannot be read", MsgBoxStyle.Exclamation, sAppName)
                Exit Sub
            End Try

            ' The start rows move between 1 and 2 only when they still hold the default for the
            ' other mode; any other row a user typed is left as it is.
            If FirstLineHeaders Then
                If Long.Parse(txtRowStartTPS.Text) = 1 Then
                    txtRowStartTPS.Text = 2
                End If
                If Long.Parse(txtRowStart.Text) = 1 Then
                    txtRowStart.Text = 2
                End If
                If Long.Parse(txtrowstartdup.Text) = 1 Then
                    txtrowstartdup.Text = 2
                End If
            Else
                If Long.Parse(txtRowStartTPS.Text) = 2 Then
                    txtRowStartTPS.Text = 1
                End If
                If Long.Parse(txtRowStart.Text) = 2 Then
                    txtRowStart.Text = 1
                End If
                If Long.Parse(txtrowstartdup.Text) = 2 Then
                    txtrowstartdup.Text = 1
                End If
            End If

            ' Every mapping box is emptied before refilling, so a selection that pointed at an old
            ' header list cannot survive.
            cmbTelephone.Items.Clear()
            cmbTelephone.Text = Nothing
            txtColName.Items.Clear()
            txtColName.Text = Nothing
            txtColAddress.Items.Clear()
            txtColAddress.Text = Nothing
            txtColPostcode.Items.Clear()
            txtColPostcode.Text = Nothing
            txtColInitial.Items.Clear()
            txtColInitial.Text = Nothing
            txtColFirstname.Items.Clear()
            txtColFirstname.Text = Nothing
            dufirst.Text = Nothing
            dusecond.Text = Nothing
            duthird.Text = Nothing
            dufourth.Text = Nothing
            dufirst.Items.Clear()
            dusecond.Items.Clear()
            duthird.Items.Clear()
            dufourth.Items.Clear()

            ' assign headers to comboboxes

            For i = 0 To UBound(arrHeaders)
                Me.cmbTelephone.Items.Add(arrHeaders(i))
                Me.txtColInitial.Items.Add(arrHeaders(i))
                Me.txtColFirstname.Items.Add(arrHeaders(i))
                Me.txtColName.Items.Add(arrHeaders(i))
                Me.txtColAddress.Items.Add(arrHeaders(i))
                Me.txtColPostcode.Items.Add(arrHeaders(i))
                Me.dufirst.Items.Add(arrHeaders(i))
                Me.dusecond.Items.Add(arrHeaders(i))
                Me.duthird.Items.Add(arrHeaders(i))
                Me.dufourth.Items.Add(arrHeaders(i))
            Next
            ' The four boxes whose names start with "du" also get a trailing blank entry, giving a
            ' second way to leave them unset.
            dufirst.Items.Add("")
            dusecond.Items.Add("")
            duthird.Items.Add("")
            dufourth.Items.Add("")

        End If

    End Sub

    ''' <summary>
    ''' For Excel sources the header choice simply reloads headers from the sheet. For grid sources
    ''' it moves the first data row into the column headers, or moves the headers back into a new
    ''' first row.
    ''' </summary>
    Private Sub chkHeaders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHeaders.CheckedChanged
        Log("# start chkHeadersChanged", False)
        If blSourceIsDGW = False Then

            ' this feature is only available for Excel options
            LoadHeaders(chkHeaders.Checked)

        Else
            'this feature is only available for the DGW section
            Dim count As Integer
            Dim oRow As DataGridViewRow

            Try
                If dataGridView.Rows.Count > 0 Then

                    ' CLEAN UP EXISTING TEXT
                    cleanColumnsComboboxes()
                    ' The empty entry added first mirrors the blank index 0 used by the Excel
                    ' path, so combo indexes match grid column indexes.
                    addColumnInComboBoxes("")

                    'add text to current row (this can be first line of data or headers)
                    If chkHeaders.Checked Then ' switch to first row is headers
                        ' Column 0 is skipped in both directions; only columns from 1 on carry
                        ' source data.
                        For count = 1 To dataGridView.Columns.Count - 1
                            ' Appending "" turns an empty (Nothing) cell into an empty string, so
                            ' both the header and the combo entry receive text.
                            dataGridView.Columns(count).HeaderText = dataGridView.Rows(0).Cells(count).Value & ""
                            addColumnInComboBoxes(dataGridView.Rows(0).Cells(count).Value & "")
                        Next
                        ' The promoted row is removed from the data, so iRowIndexGap drops by one
                        ' to keep grid rows aligned with source rows; the else branch adds the one
                        ' back.
                        dataGridView.Rows.RemoveAt(0)
                        iRowIndexGap -= 1
                        checkColFlag()
                    Else
                        oRow = New DataGridViewRow
                        ' The header row is rebuilt from the current header texts before they are
                        ' overwritten with "Column1", "Column2" and so on. Slot 0 is filled with 0
                        ' for the skipped first column.
                        Dim headers() As String = New String(dataGridView.Columns.Count) {}
                        headers(0) = 0
                        Dim i As Integer
                        For i = 1 To dataGridView.Columns.Count - 1
                            headers(i) = dataGridView.Columns(i).HeaderText
                            dataGridView.Columns(i).HeaderText = "Column" & i
                            addColumnInComboBoxes("Column" & i)
                        Next
                        ' Inserting at index 0 puts the old headers back as the first data row,
                        ' which undoes the promotion above.
                        dataGridView.Rows.Insert(0, headers)
                        iRowIndexGap += 1


                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, vbExclamation, sAppName)
                Log(ex.ToString, False)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Normalises a value to at most 10 upper-case characters with no spaces or listed punctuation.
    ''' For example, " ab 12;cd " is trimmed to "ab 12;cd", becomes "ab 12 cd", then "ab12cd", and
    ''' finally "AB12CD".
    ''' </summary>
    Function Cleantext(ByVal sValue As String) As String
        Dim s As String
        s = Trim(sValue)
        ' The unwanted characters turn into spaces here, and the next line removes all spaces, so
        ' their net effect is removal.
        s = RemoveCharacters(s, "<>;,&'""", True)
        s = Replace(s, " ", "")
        s = Mid(s, 1, 10)
        s = UCase(s)
        Return s
    End Function

    ''' <summary>
    ''' Compacts the text in place, using x as the write position while i reads. Each unwanted
    ''' character becomes a space, or is skipped when blLeaveSpace is False, and everything after
    ''' the last write is cut off.
    ''' </summary>
    Function RemoveCharacters(ByVal strText As String, ByRef strUnwanted As String, Optional ByVal blLeaveSpace As Boolean = True) As String
        Const sSource As String = "Before RemoveCharacters"

        Dim i As Integer
        Dim x As Integer
        Dim c As String
        Dim s As String

        LogError(sSource, Err, True)
        s = strText
        x = 1
        For i = 1 To Len(strText)
            c = Mid(strText, i, 1)
            If InStr(strUnwanted, c) <> 0 Then

                'replace the character with a space or remove it
                If blLeaveSpace Then
                    ' Writing into s never overruns, because x never passes i, and s starts as a
                    ' copy of strText of the same length.
                    Mid(s, x, 1) = " "
                    x = x + 1
                End If
            Else
                'just copy the character
                Mid(s, x, 1) = c
                x = x + 1
            End If
        Next i

        ' Example with blLeaveSpace False: "a;b" writes "a" at 1 and "b" at 2, leaving "abb" in
        ' the buffer. x ends at 3, so Left keeps "ab".
        s = Strings.Left(s, x - 1)

        ' return the answer
        RemoveCharacters = s

        LogError("RemoveCharacters", Err, True)
    End Function

    Private Sub TabControlEX1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlEX1.Click
        SetAddressOptions()

    End Sub

    ''' <summary>
    ''' Returns True, after offering to open the order page, when credits cannot cover the request.
    ''' Callers go on only when it returns False.
    ''' </summary>
    Private Function LowCredits(Optional ByVal blTPS As Boolean = True) As Boolean
        Dim ans As MsgBoxResult
        Dim blLow As Boolean

        blLow = False
        ' For TPS the cost is one credit per checked register, so both boxes need at least 2. With
        ' both checked and a sum of 1, the result is low.
        If blTPS Then
            Dim iSearching As Long
            iSearching = 0
            'check if credit is enough
            If chkTPS.Checked Then iSearching += 1
            If chkCTPS.Checked Then iSearching += 1

            If TpsCredits + TpsBalance < iSearching Then
                blLow = True
            End If
        Else
            ' MPS is low only when credits plus balance is zero or less.
            If (MpsCredits + MpsBalance) <= 0 Then
                blLow = True
            End If
        End If
        If blLow Then
            ans = MsgBox("You do not have enough credits left." + vbCrLf + "Do you want to order some online now?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Warning")
            If ans = MsgBoxResult.Yes Then
                Try
                    ' The order page is chosen by blTPS. A failure to start the browser is
                    ' ignored, and the method still reports low credits.
                    System.Diagnostics.Process.Start(IIf(blTPS, sTpsCreditsUrl, sMpsCreditsUrl))
                Catch ex As Exception
                End Try
            End If
        End If
        Return blLow
    End Function

    ''' <summary>
    ''' The checks run in this order: a register is selected, credits are enough, a file is open,
    ''' and a telephone column is chosen. The first one that fails stops the batch.
    ''' </summary>
    Private Sub btntpsCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btntpsCheck.Click

        'check if Searching boxes are checked
        If chkTPS.Checked OrElse chkCTPS.Checked Then
            If Not LowCredits() Then
                If Len(lblXLfilename.Text) = 0 Then
                    MsgBox("You need to open an Excel document." + vbCrLf + "Go to 'File' and choose 'Open file'", MsgBoxStyle.Information, sAppName)
                    Exit Sub
                End If
                If Len(cmbTelephone.Text) = 0 Then
                    MsgBox("Please indicate which column contains telephone numbers", MsgBoxStyle.Information, sAppName)
                    Exit Sub
                End If
                ' An empty start row falls back to 1 here before processing, because the batch
                ' routines read this box.
                If Len(txtRowStartTPS.Text) = 0 Then
                    txtRowStartTPS.Text = "1"
                End If
                If blSourceIsDGW Then
                    StartBatchDGWProcessing()

                Else
                    StartBatchProcessing()
                End If

            End If
        Else
            MsgBox("Please select which register (TPS/CTPS) you wish to screen against.", MsgBoxStyle.Exclamation, sAppName)
        End If

    End Sub

    Private Sub btnManualCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManualCheck.Click
        ' blSingleCheck is True only while CheckNumber runs from this button, and it is cleared
        ' again afterwards whatever path is taken.
        blSingleCheck = True
        'check if Searching boxes are checked
        If chkTPS.Checked OrElse chkCTPS.Checked Then
            If Not LowCredits() Then

                CheckNumber(Nothing)
            End If
        Else
            MsgBox("Please select which register (TPS/CTPS) you wish to screen against.")
        End If
        blSingleCheck = False
    End Sub


    Private Sub btnMPSCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMPSCheck.Click
        'check if user has enough credits
        If Not LowCredits(False) Then
            ' Credits are checked before the file and mapping, so a low balance prompts first,
            ' even when nothing is open yet.
            If Len(lblXLfilename.Text) = 0 Then
                MsgBox("You need to open an Excel document or import a data document in a grid." + vbCrLf +
                        "Go to 'File' and choose 'Open file with Excel' to open the document in Excel, or 'Open file with LanriTix' to open within this app.", MsgBoxStyle.Information, sAppName)

                Exit Sub
            End If

            If Len(txtRowStartTPS.Text) = 0 Then
                txtRowStartTPS.Text = "1"
            End If
            ' Batch MPS work starts only when the column mapping passes the rules in isMappingOk.
            If isMappingOk() Then
                If blSourceIsDGW Then
                    StartMPSBatchDGWProcessing()

                Else
                    StartMPSBatchProcessing()
                End If
            Else
                MsgBox("Please check your mapping.", MsgBoxStyle.Exclamation, sAppName)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Mapping rules: postcode and address are both required; initial and first name cannot both be
    ''' chosen; and either of them needs a name column. For example, postcode, address, name and
    ''' initial passes, while postcode, address and initial without a name fails.
    ''' </summary>
    Private Function isMappingOk() As Boolean
        Dim bAddressOk As Boolean
        Dim bNameOk As Boolean
        Dim bFirstNameOk As Boolean
        Dim bInitOk As Boolean
        Dim bContinue As Boolean

        bAddressOk = False
        bNameOk = False
        bFirstNameOk = False
        bContinue = True

        ' A selected blank entry has length 0, so picking the empty first item counts the same as
        ' choosing nothing.
        bAddressOk = Len(txtColPostcode.SelectedItem) <> 0 AndAlso Len(txtColAddress.SelectedItem) <> 0
        bNameOk = Len(txtColName.SelectedItem) <> 0
        bInitOk = Len(txtColInitial.SelectedItem) <> 0
        bFirstNameOk = Len(txtColFirstname.SelectedItem) <> 0

        If Not bAddressOk Then
            bContinue = False
        End If
        If bInitOk AndAlso bFirstNameOk Then
            bContinue = False
        End If

        If bInitOk AndAlso Not bNameOk Then
            bContinue = False
        End If
        If bFirstNameOk AndAlso Not bNameOk Then
            bContinue = False
        End If

        Return bContinue

    End Function

    Private Sub btnHideOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The menu check is read before it is flipped, so a shown panel collapses to height 0 and
        ' a hidden one opens to 110.
        If showOptionsToolStripMenuItem.Checked Then
            PanelOptions.Height = 0
        Else
            PanelOptions.Height = 110
        End If

        showOptionsToolStripMenuItem.Checked = Not showOptionsToolStripMenuItem.Checked
        ' The form height follows the panel's bottom edge plus a fixed margin, so the form shrinks
        ' and grows with the panel.
        Me.Height = PanelOptions.Top + PanelOptions.Height + 35

        PanelOptions.Visible = True
        Try
            SaveSetting("DesktopChecker", "Preferences", "Options", showOptionsToolStripMenuItem.Checked.ToString)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The wait cursor covers both the credit refresh and the section update, and it is reset
        ' only after both return.
        Me.Cursor = Cursors.WaitCursor
        RefreshCredits()
        SetAllowedSections()
        Me.Cursor = Cursors.Default


    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ChkColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkColor.CheckedChanged

        Try
            SaveSetting("DesktopChecker", "Preferences", "Color", ChkColor.Checked.ToString)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ChkFlag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFlag.CheckedChanged
        Try
            SaveSetting("DesktopChecker", "Preferences", "Flag", ChkFlag.Checked.ToString)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ChkReplace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkReplace.CheckedChanged
        Try
            SaveSetting("DesktopChecker", "Preferences", "Replace", ChkReplace.Checked.ToString)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ChkDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkDelete.CheckedChanged
        Try
            SaveSetting("DesktopChecker", "Preferences", "Delete", ChkDelete.Checked.ToString)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            System.Diagnostics.Process.Start("http://www.helpsite.example/lanritix.aspx")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnColorOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColorOK.Click
        ' The dialog starts at the button's current colour, so cancelling it leaves the colour the
        ' same; the value is still saved.
        ColorDialog1.Color = btnColorOK.BackColor
        ColorDialog1.ShowDialog()
        btnColorOK.BackColor = ColorDialog1.Color
        colorOK = btnColorOK.BackColor
        Try
            ' The colour is stored as its ARGB integer.
            SaveSetting("DesktopChecker", "Preferences", "colorOK", btnColorOK.BackColor.ToArgb())
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnColorTPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColorTPS.Click
        ColorDialog1.Color = btnColorTPS.BackColor
        ColorDialog1.ShowDialog()
        btnColorTPS.BackColor = ColorDialog1.Color
        colorTPS = btnColorTPS.BackColor
        Try
            SaveSetting("DesktopChecker", "Preferences", "colorTPS", btnColorTPS.BackColor.ToArgb())
        Catch ex As Exception
        End Try

    End Sub


    Private Sub txtRowStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRowStart.TextChanged


    End Sub

    Private Sub txtRowStart_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRowStart.Validated
        Try
            ' A zero start row is allowed for grid sources but reset to 1 for Excel. Text that is
            ' not a number also becomes "1".
            If Long.Parse(txtRowStart.Text) = 0 And Not blSourceIsDGW Then
                txtRowStart.Text = "1"
            End If
        Catch ex As Exception
            txtRowStart.Text = "1"
        End Try
    End Sub

    Private Sub txtRowStartTPS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRowStartTPS.TextChanged
        Try
            ' This runs on every edit, so clearing the box fails the parse and refills it with "1"
            ' at once. Setting the text raises the event again, but "1" parses, so it does not
            ' loop.
            If Long.Parse(txtRowStartTPS.Text) = 0 Then
                txtRowStartTPS.Text = "1"
            End If
        Catch ex As Exception
            txtRowStartTPS.Text = "1"
        End Try
    End Sub

    Private Sub TxtCheckNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCheckNumber.TextChanged
        Try
            If Long.Parse(TxtCheckNumber.Text) = 0 Then
                TxtCheckNumber.Text = "1"
            End If
        Catch ex As Exception
            TxtCheckNumber.Text = "1"
        End Try
    End Sub

    Private Sub txtCheckMPS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCheckMPS.TextChanged
        Try
            If Long.Parse(txtCheckMPS.Text) = 0 Then
                txtCheckMPS.Text = "1"
            End If
        Catch ex As Exception
            txtCheckMPS.Text = "1"
        End Try

    End Sub

    ''  Enable combobox to autocomplete
    Sub ComboBoxAutoComplete(ByVal combo As ComboBox, ByVal str As String)
        Try
            If str.Length = 0 Then
                ' Empty text clears the selection instead of matching the first item.
                combo.SelectedIndex = -1
            Else
                ' FindString matches the start of item text without regard to case. Typing "Po"
                ' against "Postcode" selects that item and highlights "stcode" (start 2, length
                ' 6), so the next key typed replaces the completion.
                Dim Pos As Integer = combo.FindString(str) ' Autocomplete
                If Pos <> -1 Then
                    combo.SelectedIndex = Pos
                    combo.SelectionStart = str.Length
                    combo.SelectionLength = combo.Text.Length - combo.SelectionStart
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Column_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtColName.TextChanged,
     txtColPostcode.TextChanged, txtColAddress.TextChanged, cmbTelephone.TextChanged

        'this makes an autocomplete function of the combobox
        Try
            ComboBoxAutoComplete(CType(sender, ComboBox), sender.Text)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Column_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtColName.KeyPress, cmbTelephone.KeyPress, txtColPostcode.KeyPress, txtColAddress.KeyPress
        Try
            If e.KeyChar = ChrW(System.Windows.Forms.Keys.Back) Then
                ' Because the completion tail is highlighted, Backspace keeps only the text before
                ' the caret minus one character. With "Postcode" and the caret at 2, the text
                ' becomes "P".
                sender.Text = Mid(sender.Text, 1, sender.SelectionStart - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Disables the option controls while blLock is set and enables them again when it is cleared.
    ''' With a grid source and progress display off, the grid is hidden for the run; with progress
    ''' on, it stays visible but disabled.
    ''' </summary>
    Private Sub LockScreen(Optional ByVal blLock As Boolean = True)

        Me.chkColumnFlag.Enabled = Not blLock
        Me.ChkDelete.Enabled = Not blLock
        Me.ChkFlag.Enabled = Not blLock
        Me.ChkReplace.Enabled = Not blLock
        Me.ChkColor.Enabled = Not blLock
        Me.txtTPSCol.Enabled = Not blLock
        ' The flag text stays disabled after unlocking whenever auto flag is checked.
        Me.txtFlagText.Enabled = Not blLock AndAlso Not Me.chkAutoFlag.Checked  'unless auto flag is active
        Me.chkProgression.Enabled = Not blLock
        Me.chkHeaders.Enabled = Not blLock
        Me.chkCopy.Enabled = Not blLock

        If blSourceIsDGW AndAlso chkProgression.Checked = False Then
            dataGridView.Visible = Not blLock
            dataGridView.Enabled = Not blLock
        Else
            If blSourceIsDGW Then
                dataGridView.Visible = True
                dataGridView.Enabled = Not blLock
            End If
        End If
        dataGridView.Enabled = Not blLock

        menuStrip1.Enabled = Not blLock

    End Sub

    Private Sub chkProgression_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkProgression.CheckedChanged
        Try
            SaveSetting("DesktopChecker", "Preferences", "ShowProgression", chkProgression.Checked.ToString)
        Catch ex As Exception
        End Try


    End Sub

    Private Sub txtColName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtColName.SelectedIndexChanged


    End Sub


    Private Sub cmbScreening_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SetAddressOptions()
    End Sub
End Class
