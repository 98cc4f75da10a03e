' Runs a batched check of grid rows against CheckAddressBatch and marks each checked row as
' matched or not, plus helpers that mark duplicate rows and order rows by the number in their
' first cell. StartMPSBatchDGWProcessing reads the column mapping from the combo boxes and joins
' name, address and postcode into comma-separated keys, sending up to 50 rows per call. For each
' key in the reply it calls FlagMPSDGWCell. Both flag routines take their behaviour from the same
' option checkboxes (delete, flag, replace, column flag, colour) and the two colour buttons. The
' run is stopped through the shared blStopChecking field, which a second click on the same button
' sets while Application.DoEvents lets that click through.
Imports System.Runtime.InteropServices.Marshal
Imports System.Collections.ObjectModel
Imports System.Drawing.Color
Imports Microsoft.VisualBasic.FileIO
Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Acts as both start and stop handler for one button, switching on its caption. Before
    ''' checking, it confirms the mapping, validates the row count, needs at least one option and a
    ''' passing CheckMapping. It then loops over grid rows in batches until the count, the grid end,
    ''' the credits or a stop request ends it.
    ''' </summary>
    Private Sub StartMPSBatchDGWProcessing()
        Dim iNumerOfRowsToCheck, iCurrentRows, i As Long
        ' Largest number of rows sent in one CheckAddressBatch call; the inner loop also caps a
        ' batch at the remaining MpsBalance plus MpsCredits.
        Dim iBatch As Long = 50
        Dim iFullNameCol As Integer

        ' Errors do not raise from here on; the code reads Err.Number instead, and an error inside
        ' a called routine skips the rest of that call and resumes at the next line here.
        On Error Resume Next
        Application.DoEvents()

        ' Reached during a running check when a click is let through by DoEvents; this nested call
        ' only sets the flag, which the running loops test, then falls through to reset the button
        ' and unlock the screen.
        If btnMPSCheck.Text = "STOP" Then
            blStopChecking = True
            RefreshCredits()
        Else

            If MsgBox("Is the mapping correct?", MsgBoxStyle.YesNo, "Desktop Checker") = MsgBoxResult.Yes Then

                Dim lngCheck As Long
                Dim strCheck As String = "MPS"
                ' A non-numeric entry makes Long.Parse fail, leaving lngCheck at 0 and Err.Number
                ' set for the test below.
                lngCheck = Long.Parse(Me.txtCheckMPS.Text)

                ' Both early exits come before LockScreen, so nothing needs undoing.
                If Err.Number Then
                    Me.txtCheckMPS.Text = "0"
                    MsgBox("Wrong value in 'Numbers of rows to check'")
                    Exit Sub
                ElseIf lngCheck <= 0 Then
                    Me.txtCheckMPS.Text = "0"
                    MsgBox("No numbers of rows specified")
                    Exit Sub
                End If

                LockScreen(True)
                Me.tabTPS.Enabled = False

                ' With no option ticked, the form grows to show the options panel and no check
                ' runs; the screen is still unlocked by the closing lines.
                If Me.chkColumnFlag.Checked = False And Me.ChkReplace.Checked = False And Me.ChkColor.Checked = False And Me.ChkFlag.Checked = False And Me.ChkDelete.Checked = False Then
                    MsgBox("Please select at least one option", MsgBoxStyle.Exclamation)
                    Me.Height = PanelOptions.Top + PanelOptions.Height + 53
                    PanelOptions.Visible = True
                ElseIf CheckMapping() Then

                    Dim iRow As Integer
                    Dim strRowsList, strKeysList, strResults, strError As String
                    Dim arrList(), arrRows(), arrKeys(), arrMatched(), arrFirsts(), arrInits() As String
                    Dim iRowIndex As Long
                    Dim iEndCheck, iAddressColNum, iPostcodeColNum, iInitialColNum,
                        iFirstnameColNum, iNameColNum, iCountMPS As Integer
                    Dim strInitial, strDGWName, strPostcode, strAdd, strFirstname, strFirsts, strInits, strKeys As String
                    Dim iMPSFound As Integer = 0

                    iCountMPS = 0
                    blStopChecking = False

                    ' SelectedIndex is -1 for an unselected combo box, which later branches treat
                    ' as not mapped.
                    iAddressColNum = Me.txtColAddress.SelectedIndex
                    iPostcodeColNum = Me.txtColPostcode.SelectedIndex
                    iInitialColNum = Me.txtColInitial.SelectedIndex
                    iFirstnameColNum = Me.txtColFirstname.SelectedIndex
                    iNameColNum = Me.txtColName.SelectedIndex

                    'Test if initial is mapped
                    If Len(txtColInitial.Text) = 0 Then iInitialColNum = -1

                    If Len(Me.txtColFirstname.Text) = 0 Then iFirstnameColNum = -1
                    ' Kept at -1, so every later test on iFullNameCol <= 0 is true in this method.
                    iFullNameCol = -1

                    'equally only flag fields that are mapped
                    Me.blInitialCheck = (Not (iInitialColNum = -1))

                    If CDbl(Me.txtCheckMPS.Text) Then
                        Me.btnMPSCheck.Text = "STOP"
                        Me.btnMPSCheck.BackColor = Color.Red
                        Me.TxtCheckNumber.Enabled = False

                        NumberCheck = CInt(Me.txtCheckMPS.Text)



                        iNumerOfRowsToCheck = Long.Parse(Me.txtCheckMPS.Text)
                        iCurrentRows = 0

                        iRow = 0


                        ' A start row that is not a number is taken as 1, by the rule the box itself
                        ' applies when the user leaves it.
                        txtRowStart_Validated(Me.txtRowStart, EventArgs.Empty)
                        ' Converts the 1-based start row to a grid index, shifted by iRowIndexGap
                        ' and floored at 0; for example, start "10" with a gap of 0 gives index 9.
                        iRowIndex = Max(0, Integer.Parse(Me.txtRowStart.Text) - 1 + iRowIndexGap)
                        ' iEndCheck is the last index checked, inclusive, and never goes past
                        ' Count - 2, so the final grid row is never read. With 51 rows, start
                        ' index 0 and 100 rows requested, 100 is not below 50, so iEndCheck is 49.
                        If (iRowIndex + iNumerOfRowsToCheck) < dataGridView.Rows.Count() - 1 Then
                            iEndCheck = iRowIndex + iNumerOfRowsToCheck
                        Else
                            iEndCheck = dataGridView.Rows.Count() - 2
                        End If

                        ' The column is added once and reused across runs; FlagMPSDGWCell writes
                        ' to it by this name.
                        If Me.chkColumnFlag.Checked AndAlso Not dataGridView.Columns.Contains("MPSflag") Then dataGridView.Columns.Add("MPSflag", "MPS flag")

                        ' Each pass builds one batch, sends it, applies the results and refreshes
                        ' the counters and the scroll position.
                        While (iCurrentRows < iNumerOfRowsToCheck) And Not blStopChecking And iRowIndex <= iEndCheck

                            iRow = 0
                            strRowsList = Nothing
                            strKeysList = Nothing
                            strRowsList = Nothing
                            strFirsts = Nothing
                            strInits = Nothing
                            ' iRow counts only rows actually added to the batch, so skipped rows
                            ' do not use up batch space or credits.
                            While iRow < iBatch AndAlso iCurrentRows < iNumerOfRowsToCheck AndAlso Not blStopChecking AndAlso iRowIndex <= iEndCheck AndAlso iRow < (MpsBalance + MpsCredits)

                                ' With iFullNameCol at -1 this test holds for every row, so each
                                ' visited row adds to iCurrentRows, including rows that are not
                                ' sent.
                                If iNameColNum <= 0 OrElse iFullNameCol <= 0 OrElse (Not IsNothing(dataGridView.Rows(iRowIndex).Cells(iNameColNum).Value) AndAlso Not IsNothing(dataGridView.Rows(iRowIndex).Cells(iAddressColNum).Value) AndAlso Not IsNothing(dataGridView.Rows(iRowIndex).Cells(iPostcodeColNum).Value)) Then
                                    strDGWName = Nothing
                                    strFirstname = Nothing
                                    strInitial = Nothing
                                    If iNameColNum <> -1 Then
                                        strDGWName = Me.Cleantext(CStr(dataGridView.Rows(iRowIndex).Cells(iNameColNum).Value))
                                    End If

                                    strAdd = Me.Cleantext("" & dataGridView.Rows(iRowIndex).Cells(iAddressColNum).Value)
                                    strPostcode = Me.Cleantext("" & dataGridView.Rows(iRowIndex).Cells(iPostcodeColNum).Value)

                                    If iInitialColNum <> -1 Then
                                        strInitial = Mid(Me.Cleantext(dataGridView.Rows(iRowIndex).Cells(iInitialColNum).Value & ""), 1, 1)
                                    End If

                                    If iFirstnameColNum <> -1 Then
                                        strFirstname = Me.Cleantext(dataGridView.Rows(iRowIndex).Cells(iFirstnameColNum).Value & "")
                                    End If

                                    ' A name mapped to a column above 0 must be non-empty; with
                                    ' the name unmapped or at column 0, the row is sent on address
                                    ' and postcode alone.
                                    If Len(strDGWName) <> 0 OrElse (iNameColNum <= 0 AndAlso iFullNameCol <= 0) Then

                                        If Len(strAdd) <> 0 AndAlso Len(strPostcode) <> 0 Then
                                            Log("ADD INFO TO THE LISTS // " & strDGWName & strAdd & strPostcode, False)
                                            iCountMPS = iCountMPS + 1
                                            ' Name, address and postcode are joined with no
                                            ' separator and uppercased. The key, row, firstname
                                            ' and initial lists stay aligned only by position, so
                                            ' a comma inside any value would shift the pairing.
                                            strKeys = UCase(strDGWName & strAdd & strPostcode)
                                            strKeysList = strKeysList & strKeys & ","
                                            strRowsList = strRowsList & iRowIndex.ToString & ","
                                            If iFirstnameColNum <> -1 Then
                                                strFirsts = strFirsts & strFirstname & ","
                                            End If

                                            If iInitialColNum <> -1 Then
                                                strInits = strInits & strInitial & ","
                                            End If

                                            iRow = iRow + 1
                                        End If

                                    End If

                                    iCurrentRows = iCurrentRows + 1
                                End If
                                ' The index always advances; leaving here at the end row or on
                                ' stop means the next outer pass finds iRowIndex past iEndCheck.
                                If iRowIndex >= iEndCheck Or blStopChecking Then
                                    iRowIndex = iRowIndex + 1
                                    Exit While
                                Else
                                    iRowIndex = iRowIndex + 1
                                End If
                            End While

                            Application.DoEvents()
                            'END of batch preperation, call function
                            If Len(strKeysList) <> 0 Then
                                ' Removes the trailing comma left by the appends; firstname and
                                ' initial lists keep theirs, so their Split gives one extra empty
                                ' entry, which is not read.
                                strKeysList = Mid(strKeysList, 1, Len(strKeysList) - 1)
                                strRowsList = Mid(strRowsList, 1, Len(strRowsList) - 1)
                                ' The reply is read as matches, then "#", then an error text. A
                                ' first part of "ERROR" ends the run without flagging this batch.
                                strResults = CheckAddressBatch(strKeysList, strFirsts, strInits)

                                If Split(strResults, "#")(0) = "ERROR" Then
                                    blStopChecking = True
                                Else

                                    ' arrRows receives the keys and arrKeys the row indices; the
                                    ' loop below passes arrRows(i) to the matcher and arrKeys(i)
                                    ' as the row to flag.
                                    arrRows = Split(strKeysList, ",")
                                    arrKeys = Split(strRowsList, ",")

                                    arrList = Split(strResults, "#")
                                    ' A reply without "#" makes arrList(1) fail; On Error Resume
                                    ' Next passes over it, and the Err test clears it so later
                                    ' checks of Err.Number do not see it.
                                    If UBound(arrList) >= 0 Then
                                        strResults = arrList(0)
                                        strError = arrList(1)

                                        If Err.Number Then
                                            Err.Clear()
                                        End If
                                    End If

                                    ' An empty reply becomes ",", so arrMatched holds empty strings
                                    ' instead of being an empty array.
                                    If Len(strResults) = 0 Then
                                        strResults = ","
                                    End If

                                    arrMatched = Split(UCase(strResults), ",")
                                    arrFirsts = Split(strFirsts, ",")
                                    arrInits = Split(strInits, ",")

                                    ' True only when the mapped column gave at least one entry;
                                    ' otherwise i1 or i2 stays Nothing for every key.
                                    Dim iFirstLengthTest As Boolean = CBool(Len(strFirsts))
                                    Dim iInitLengthTest As Boolean = CBool(Len(strInits))

                                    Dim iFirstNumber As Long
                                    Dim i2 As String = Nothing
                                    Dim i1 As String = Nothing

                                    ' Every row in the batch is flagged one way or the other, so
                                    ' in colour mode non-matching rows are painted in the OK
                                    ' colour too.
                                    For i = 0 To UBound(arrRows)
                                        If iFirstLengthTest Then
                                            i1 = arrFirsts(i)
                                        End If
                                        If iInitLengthTest Then
                                            i2 = arrInits(i)
                                        End If


                                        ' Any index of 0 or more counts as a match.
                                        iFirstNumber = LocationInArrayFirstnames(arrRows(i), arrMatched, i2, i1)
                                        If iFirstNumber >= 0 Then
                                            'MPS addresses found
                                            FlagMPSDGWCell(oApp, iInitialColNum, iFirstnameColNum, iNameColNum, iFullNameCol, iAddressColNum, iPostcodeColNum, arrKeys(i), True, strCheck)
                                            iMPSFound = iMPSFound + 1
                                        Else
                                            FlagMPSDGWCell(oApp, iInitialColNum, iFirstnameColNum, iNameColNum, iFullNameCol, iAddressColNum, iPostcodeColNum, arrKeys(i), False, strCheck)
                                        End If
                                    Next
                                End If
                            ElseIf iRow >= MpsBalance + MpsCredits Then
                                'There are no TPS numbers to check, but no credits are left, so exit
                                blStopChecking = True
                            End If
                            ' Shows rows sent so far and matches found, e.g. "120 / 3 MPS".
                            Me.txtMPSChecked.Text = CStr(iCountMPS) & " / " & iMPSFound & " " & strCheck

                            If Me.chkProgression.Checked Then
                                ' Keeps the current position in view with about 15 rows of context
                                ' above it.
                                Me.dataGridView.FirstDisplayedScrollingRowIndex = Max(0, iRowIndex - 15)
                            End If
                            Application.DoEvents()

                        End While


                        ' No summary appears if no row was sent, for example when every row lacked
                        ' an address or postcode.
                        If iCountMPS > 0 Then
                            If iMPSFound > 1 Then
                                MsgBox(iCountMPS & " rows checked and " & iMPSFound & " " & strCheck & " addresses found.")
                            ElseIf iMPSFound = 1 Then
                                MsgBox(iCountMPS & " rows checked and 1 " & strCheck & " address found.")
                            Else
                                MsgBox(iCountMPS & " rows checked and no " & strCheck & " addresses found.")
                            End If
                        End If

                        ' Stores the next unchecked row in the user's numbering so a later run
                        ' resumes there; stopping at index 50 with a gap of 0 gives "51".
                        Me.txtRowStart.Text = CStr(CDbl((iRowIndex + 1).ToString) - iRowIndexGap)

                        Me.txtCheckMPS.Enabled = True
                        arrKeys = Nothing
                        arrMatched = Nothing
                        arrRows = Nothing
                        strFirsts = Nothing
                        strInits = Nothing
                        strRowsList = Nothing
                        strKeys = Nothing
                    End If
                End If
            End If

            'if no credits are left, show a warning
            If MpsCredits + MpsBalance <= 0 Then
                ' Shown after every non-stop click that gets past the button test, including a
                ' declined mapping prompt.
                MsgBox("You have no credits left." & vbCrLf & "Visit `www.checker-credits.example` to order some more.", MsgBoxStyle.Exclamation, "Warning")
            End If

        End If
        ' Restores the idle state on every path that did not exit early, including the stop click.
        Me.btnMPSCheck.Text = "START » "
        Me.btnMPSCheck.BackColor = Color.Gainsboro
        LockScreen(False)
        Me.tabTPS.Enabled = True
    End Sub
    ''' <summary>
    ''' Marks one grid row, given as a row-index string, as matched or not matched. Matched rows are
    ''' blanked, flagged, replaced or column-flagged as the checkboxes say. With colouring on, the
    ''' mapped name parts, the address and the postcode get the match colour or the OK colour.
    ''' </summary>
    Private Sub FlagMPSDGWCell(ByRef oApp As Object, _
                                ByVal InitnameCol As Integer, _
                                ByVal FirstnameCol As Integer, _
                                ByVal NameCol As Integer, _
                                ByVal FullNameCol As Integer, _
                                ByVal AddressCol As Integer, _
                                ByVal PostcodeCol As Integer, _
                                ByVal sRow As String, _
                                ByVal blTPS As Boolean, _
                                Optional ByVal sFlag As String = "MPS")

        ' Err is shared with the caller, so this records any error still pending from the batch
        ' loop.
        LogError("ERROR BEFORE FLAGMPSCELL:", Err, True)
        ' With no option ticked, colour is turned on, so a row is always marked in some way; this
        ' also ticks the box on the form.
        If ChkColor.Checked = False And ChkFlag.Checked = False And ChkReplace.Checked = False And ChkDelete.Checked = False And chkColumnFlag.Checked = False Then
            ChkColor.Checked = True
        End If

        If blTPS Then
            Log("FLAG : " & sRow & "," & NameCol.ToString & " " & sFlag, False)
        Else
            Log("FLAG : " & sRow & "," & NameCol.ToString & "  NOT " & sFlag, False)
        End If

        ' Deleting blanks every cell and skips flag, replace and column flag. Colouring below
        ' still runs on the blanked row.
        If ChkDelete.Checked And blTPS Then
            For Each cell As DataGridViewCell In dataGridView.Rows(CInt(sRow)).Cells
                cell.Value = ""
            Next

            LogError("ERROR IN DELETE FLAGMPSCELL:", Err, True)

        Else
            'flag the field
            If ChkFlag.Checked And blTPS Then
                ' The prefix goes to the name cell, else the full-name cell, else the address. A
                ' name mapped to column 0 counts as unmapped here, so its address is prefixed.
                If NameCol <= 0 AndAlso FullNameCol <= 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(AddressCol).Value = sFlag & dataGridView.Rows(CInt(sRow)).Cells(AddressCol).Value
                ElseIf NameCol <= 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(FullNameCol).Value = sFlag & dataGridView.Rows(CInt(sRow)).Cells(FullNameCol).Value
                Else
                    dataGridView.Rows(CInt(sRow)).Cells(NameCol).Value = sFlag & dataGridView.Rows(CInt(sRow)).Cells(NameCol).Value
                End If
                LogError("ERROR IN FLAG FLAGMPSCELL:", Err, True)
            End If

            'replace cellvalue
            'REMARK: This only works on complete cells (name not name & address), so replace with care (poss. complete row replace)
            If Me.ChkReplace.Checked And blTPS Then
                ' Unlike the flag branch this tests for -1, so a name mapped to column 0 is
                ' replaced here, not the address.
                If NameCol = -1 AndAlso FullNameCol = -1 Then
                    dataGridView.Rows(CInt(sRow)).Cells(AddressCol).Value = sFlag
                ElseIf NameCol = -1 Then
                    dataGridView.Rows(CInt(sRow)).Cells(FullNameCol).Value = sFlag
                Else
                    dataGridView.Rows(CInt(sRow)).Cells(NameCol).Value = sFlag
                End If
                LogError("ERROR IN REPLACE FLAGMPSCELL:", Err, True)
            End If

            'flag a seperate column
            If Me.chkColumnFlag.Checked And blTPS Then
                ' Needs the "MPSflag" column, which the batch method adds only when this option is
                ' ticked.
                dataGridView.Rows(CInt(sRow)).Cells("MPSflag").Value = Me.txtFlagText.Text
                LogError("ERROR IN COLUMN FLAGMPSCELL:", Err, True)
            End If
        End If

        ''COLOR THE CELLS
        If ChkColor.Checked Then

            'Colors the start address cell in the tps color, else ok color
            If blTPS Then
                ' Name-part columns are coloured only at indexes above 0; address and postcode are
                ' always coloured.
                If InitnameCol > 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(InitnameCol).Style.BackColor = btnColorTPS.BackColor
                End If
                If FirstnameCol > 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(FirstnameCol).Style.BackColor = btnColorTPS.BackColor
                End If
                If NameCol > 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(NameCol).Style.BackColor = btnColorTPS.BackColor
                End If
                If FullNameCol > 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(FullNameCol).Style.BackColor = btnColorTPS.BackColor
                End If
                dataGridView.Rows(CInt(sRow)).Cells(AddressCol).Style.BackColor = btnColorTPS.BackColor
                dataGridView.Rows(CInt(sRow)).Cells(PostcodeCol).Style.BackColor = btnColorTPS.BackColor

            Else
                If InitnameCol > 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(InitnameCol).Style.BackColor = btnColorOK.BackColor
                End If
                If FirstnameCol > 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(FirstnameCol).Style.BackColor = btnColorOK.BackColor
                End If
                If NameCol > 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(NameCol).Style.BackColor = btnColorOK.BackColor
                End If
                If FullNameCol > 0 Then
                    dataGridView.Rows(CInt(sRow)).Cells(FullNameCol).Style.BackColor = btnColorOK.BackColor
                End If
                dataGridView.Rows(CInt(sRow)).Cells(AddressCol).Style.BackColor = btnColorOK.BackColor
                dataGridView.Rows(CInt(sRow)).Cells(PostcodeCol).Style.BackColor = btnColorOK.BackColor

            End If

            LogError("ERROR IN COLOR FLAGMPSCELL:", Err, True)

        End If

        ' Catches any error from the branches above that was not logged by a branch-specific call.
        LogError("ERROR IN FLAGMPSCELL:", Err, True)
        Log("Flag finished", False)
    End Sub
    ''' <summary>
    ''' Marks one row as duplicate or not. iCols is read in order and stops at the first -1, so
    ''' iCols(0) must be a real column and later entries are used only while every earlier one is
    ''' mapped.
    ''' </summary>
    Private Sub FlagDGWdupCell(ByRef DGW As DataGridView, _
                                ByVal iRow As Integer, _
                                ByVal iCols() As Integer, _
                                ByVal blDup As Boolean, _
                                Optional ByVal iOriginalRow As Integer = -1)

        ' As in FlagMPSDGWCell, an empty option set turns colour on, also on the form.
        If ChkColor.Checked = False And ChkFlag.Checked = False And ChkReplace.Checked = False And ChkDelete.Checked = False And chkColumnFlag.Checked = False Then
            ChkColor.Checked = True
        End If

        If ChkColor.Checked Then

            'Colors the start address cell in the original color, else ok color
            If blDup Then
                ' Nesting makes a -1 at iCols(1) skip iCols(2) and iCols(3) even if they are set.
                DGW.Rows(iRow).Cells(iCols(0)).Style.BackColor = btnColorTPS.BackColor
                If iCols(1) <> -1 Then
                    DGW.Rows(iRow).Cells(iCols(1)).Style.BackColor = btnColorTPS.BackColor
                    If iCols(2) <> -1 Then
                        DGW.Rows(iRow).Cells(iCols(2)).Style.BackColor = btnColorTPS.BackColor
                        If iCols(3) <> -1 Then
                            DGW.Rows(iRow).Cells(iCols(3)).Style.BackColor = btnColorTPS.BackColor
                        End If
                    End If
                End If
            Else
                DGW.Rows(iRow).Cells(iCols(0)).Style.BackColor = btnColorOK.BackColor
                If iCols(1) <> -1 Then
                    DGW.Rows(iRow).Cells(iCols(1)).Style.BackColor = btnColorOK.BackColor
                    If iCols(2) <> -1 Then
                        DGW.Rows(iRow).Cells(iCols(2)).Style.BackColor = btnColorOK.BackColor
                        If iCols(3) <> -1 Then
                            DGW.Rows(iRow).Cells(iCols(3)).Style.BackColor = btnColorOK.BackColor
                        End If
                    End If
                End If
            End If

        End If


        'flag the field
        If ChkFlag.Checked And blDup Then

            ' Each used cell gets the literal prefix "DUP ", following the same chain of mapped
            ' columns as the colouring.
            DGW.Rows(iRow).Cells(iCols(0)).Value = "DUP " & DGW.Rows(iRow).Cells(iCols(0)).Value
            If iCols(1) <> -1 Then
                DGW.Rows(iRow).Cells(iCols(1)).Value = "DUP " & DGW.Rows(iRow).Cells(iCols(1)).Value
                If iCols(2) <> -1 Then
                    DGW.Rows(iRow).Cells(iCols(2)).Value = "DUP " & DGW.Rows(iRow).Cells(iCols(2)).Value
                    If iCols(3) <> -1 Then
                        DGW.Rows(iRow).Cells(iCols(3)).Value = "DUP " & DGW.Rows(iRow).Cells(iCols(3)).Value
                    End If
                End If
            End If

        End If

        ' Clears cells from index 1 up, so the first cell keeps its value; the cell count comes
        ' from the form's dataGridView while values are cleared in DGW.
        If ChkDelete.Checked And blDup Then
            'Instead of remove the row, set all values tp "nothing"
            For i As Integer = 1 To dataGridView.Rows(iRow).Cells.Count - 1
                DGW.Rows(iRow).Cells(i).Value = Nothing
            Next
        End If

    End Sub
    ''' <summary>
    ''' Writes into the "dupFlag" cell of each duplicate row the flag text plus the first-cell value
    ''' of the original row stored under the same key. Both tables must share keys and hold row
    ''' objects, which are reached late-bound.
    ''' </summary>
    Private Sub FlagDGWColumnFlagDup(ByRef DGW As DataGridView, _
                                      ByVal clOriginalRows As Collections.Hashtable, _
                                      ByVal clDupRows As Collections.Hashtable)
        For Each item As DictionaryEntry In clDupRows
            ' For flag text "DUP" and an original row whose first cell holds 12, the cell becomes
            ' "DUP (#12)".
            item.Value.Cells("dupFlag").value = Me.txtFlagText.Text & " (#" & clOriginalRows(item.Key).Cells(0).Value & ")"
        Next



    End Sub

    ''' <summary>
    ''' Swaps only the first-cell values of the two rows, leaving every other cell in place.
    ''' </summary>
    Private Sub swapRowOrder(ByRef row1 As DataGridViewRow, ByRef row2 As DataGridViewRow)
        Dim tmp As Integer
        ' The first cell must convert to Integer, since the value passes through an Integer.
        tmp = row1.Cells(0).Value
        row1.Cells(0).Value = row2.Cells(0).Value
        row2.Cells(0).Value = tmp
    End Sub

    ''' <summary>
    ''' Takes a Collection of integers that represent rows and returns them sorted by the row id in their first cell.
    ''' </summary>
    Private Function sortLowOrderRows(ByVal col As Microsoft.VisualBasic.Collection) As Microsoft.VisualBasic.Collection

        Dim colSorted As New Microsoft.VisualBasic.Collection

        Dim blInserted As Boolean
        Dim lPosition As Long

        ' Insertion sort: each row index goes before the first sorted entry whose first-cell
        ' number is larger, or at the end. Ties therefore keep input order. First cells 5, 3, 4
        ' give [5], then [3, 5], then [3, 4, 5].
        For Each item As Integer In col
            blInserted = False
            lPosition = 0
            For Each item2 As Integer In colSorted
                lPosition = lPosition + 1
                ' Both first cells must parse as integers; a non-numeric value throws here.
                If Integer.Parse(CStr(dataGridView.Rows(item).Cells(0).Value)) < Integer.Parse(CStr(dataGridView.Rows(item2).Cells(0).Value)) Then
                    blInserted = True
                    ' Before is 1-based, matching lPosition, which is counted from 1.
                    colSorted.Add(item, Before:=lPosition)
                    Exit For
                End If
            Next
            If Not blInserted Then
                colSorted.Add(item)
            End If
        Next

        Return colSorted

    End Function



End Class
