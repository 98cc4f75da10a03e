' Checks telephone numbers from an open Excel sheet against the TPS and CTPS registers in batches.
' StartBatchProcessing reads the chosen column from a start row and normalises each value with
' CleanNumber. It sends the numbers to CheckNumberBatch in groups of up to 100, then flags every
' queued row through FlagTPSCell according to the server's answer. LastCellPosition bounds the
' scan, and CheckApp is consulted before Excel work; a failure sends control to a shared exit that
' restores the form. The START/STOP button and the blStopChecking field let a second click,
' handled during DoEvents, end a running batch.
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.IO
Imports TabControlEX
Imports dotnetrix.Controls
Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

#Region " Batch processing "

    ''' <summary>
    ''' Returns the last used row of column iCol or, with blRow set, a column number found from the
    ''' address "IV" followed by iCol. It returns 0 when no Excel application is held, or when the
    ''' Excel call throws, since iLastRow is still unassigned then.
    ''' </summary>
    Private Function LastCellPosition(ByVal iCol As Integer, Optional ByVal blRow As Boolean = False) As Integer
        Dim sColumn As String
        Dim iLastRow As Integer

        If (IsNothing(oApp)) Then
            Log("LASTCELLPOSITION: No Excel file found", False)
            MsgBox("Please open an Excel document first", MsgBoxStyle.Exclamation, sAppName)
            Return 0
        End If

        Try
            'Get the last used row in that column
            If blRow Then
                sColumn = "IV" & iCol.ToString
                iLastRow = oApp.Range(sColumn).End(-4159).Column
            Else
                iLastRow = oApp.Cells(oApp.Rows.Count, iCol).End(-4162).Row
            End If

        Catch ex As Exception
            Log("No Excel document found:   " & ex.ToString, False)
            MsgBox("No Excel document found", MsgBoxStyle.Exclamation, sAppName)
        End Try

        Return iLastRow
    End Function

    ''' <summary>
    ''' Reduces a phone string to at most 10 digits: non-digits are dropped, then a leading 44 or
    ''' 0044 and one leading 0 are removed. For "+44 1234 567890" the digits are 441234567890; the
    ''' 44 goes, leaving 1234567890. Empty input, or input without digits, returns Nothing.
    ''' </summary>
    Private Function CleanNumber(ByVal sValue As String) As String
        Dim sNumbers As String = Nothing
        Dim sChar As String
        Dim iCounter As Integer
        If (Len(sValue) = 0) Then Return Nothing
        For iCounter = 1 To Len(sValue)
            sChar = Mid(sValue, iCounter, 1)
            If InStr("0123456789", sChar) Then
                sNumbers &= sChar
            End If
        Next iCounter
        ' The prefix tests run in order on the already shortened string, and each Mid keeps at
        ' most 15 digits. For "00441234567890" the 44 test fails, and the 0044 test strips four
        ' digits to give 1234567890.
        If Len(sNumbers) > 2 Then
            If Mid(sNumbers, 1, 2) = "44" Then sNumbers = Mid(sNumbers, 3, 15)
            If Mid(sNumbers, 1, 4) = "0044" Then sNumbers = Mid(sNumbers, 5, 15)
            If Mid(sNumbers, 1, 1) = "0" Then sNumbers = Mid(sNumbers, 2, 15)
        End If
        ' Longer results keep only their first 10 digits.
        If Len(sNumbers) > 10 Then sNumbers = Mid(sNumbers, 1, 10)
        Return sNumbers
    End Function

#End Region
#Region "Check APP"
    ''' <summary>
    ''' Returns True when oApp cannot be used, because its name is empty or reading it throws, and
    ''' False when it answers; callers treat True as a reason to abandon the batch.
    ''' </summary>
    Public Function CheckApp(ByRef oApp As Object) As Boolean
        Try
            If Len((oApp.name)) = 0 Then
                If (Err.Number <> 0) Then
                    ' The message depends on the exact Err description text, so an unlisted error
                    ' shows no message but is still logged.
                    Select Case Err.Description
                        Case "Call was rejected by callee."
                            MsgBox("The file is unavailable." & vbCrLf & "Please check the file is not being edited", MsgBoxStyle.Exclamation)
                        Case "The RPC server is unavailable."
                            MsgBox("No matching Excel document found", MsgBoxStyle.Exclamation)
                        Case "Object required." 'Excel file is closed or someone is editing the file
                            MsgBox("The file is unavailable." & vbCrLf & "The file may have been closed.", MsgBoxStyle.Exclamation)
                    End Select
                    LogError("Starting checking numbers", Err, True)
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function

#End Region


#Region " Start checking "

    ''' <summary>
    ''' Acts as a toggle: when the button reads STOP it only raises blStopChecking. Otherwise it
    ''' validates input, scans the telephone column and submits numbers until the requested count,
    ''' the last row, a stop or a lack of credits ends the run.
    ''' </summary>
    Private Sub StartBatchProcessing()

        Dim lNumbersPerCall As Long = 100
        Dim sTelephoneCol As String
        Dim numChecks As Long = 0

        ' numChecks counts the ticked registers, 0 to 2; each queued number costs that many
        ' credits, compared against TpsBalance plus TpsCredits.
        If chkTPS.Checked Then numChecks = numChecks + 1
        If chkCTPS.Checked Then numChecks = numChecks + 1

        ' Under On Error Resume Next failures do not throw, so the code inspects Err after the
        ' parse and passes it to LogError at several points.
        On Error Resume Next
        Application.DoEvents()
        ' A click while a batch runs re-enters this sub through DoEvents; setting blStopChecking
        ' here makes the running loops exit at their next test.
        If btntpsCheck.Text = "STOP » " Then 'User wishes to stop batch process
            Log("STOP CHECKING", False)
            blStopChecking = True
            RefreshCredits()
        Else
            Dim lNumberToCheck As Long = 0
            ' A non-numeric or non-positive count resets the box to 0 and exits before the screen
            ' is locked.
            lNumberToCheck = Int64.Parse(TxtCheckNumber.Text)
            If (Err.Number <> 0 OrElse lNumberToCheck <= 0) Then
                TxtCheckNumber.Text = "0"
                Exit Sub
            End If
            LockScreen(True)
            tabMPS.Enabled = False
            tabdup.Enabled = False

            sTelephoneCol = arrColumns(cmbTelephone.SelectedIndex)
            ' With no flagging option ticked there is nothing to do with results, so the form
            ' grows to reveal the options panel instead of starting.
            If chkColumnFlag.Checked = False AndAlso ChkReplace.Checked = False AndAlso ChkColor.Checked = False AndAlso ChkFlag.Checked = False AndAlso ChkDelete.Checked = False Then
                MsgBox("Please select at least one flagging option", MsgBoxStyle.Exclamation)
                Me.Height = PanelOptions.Top + PanelOptions.Height + 35
                PanelOptions.Visible = True
            Else
                Dim iRowCheck As Integer
                Dim iValuesCheck As Integer
                Dim iTelephoneCol As Integer
                Dim iStartRow As Integer
                blStopChecking = False

                If TxtCheckNumber.Text <> "0" Then
                    btntpsCheck.Text = "STOP » "
                    btntpsCheck.BackColor = Color.IndianRed
                    btnManualCheck.Enabled = False
                    NumberCheck = CInt(TxtCheckNumber.Text)

                    Dim iBatchSize As Integer
                    iBatchSize = Integer.Parse(TxtCheckNumber.Text)
                    Dim iTemCount As Integer = 0
                    Dim sNumber As String
                    Dim sNumbers As String
                    Dim sRowNmbr As String
                    Dim sColMbr As String

                    ' Jumping to endd skips the batch but still resets the button and unlocks the
                    ' screen.
                    If CheckApp(oApp) Then GoTo endd
                    iStartRow = Integer.Parse(txtRowStartTPS.Text)
                    iTelephoneCol = Integer.Parse(sTelephoneCol)
                    oApp.Cells.Item(iStartRow.ToString, iTelephoneCol).select()
                    ' iLastRow bounds both loops, so scanning stops at the column's last used row
                    ' even if fewer than iBatchSize numbers were found.
                    Dim iLastRow As Integer = LastCellPosition(iTelephoneCol)

                    ' Each pass builds and submits one server call. iRowCheck counts queued
                    ' numbers, not scanned rows, so rows holding short numbers do not use up the
                    ' requested count.
                    Do While iRowCheck < iBatchSize And blStopChecking = False And iStartRow <= iLastRow
                        iValuesCheck = 0
                        sNumbers = Nothing
                        sRowNmbr = Nothing
                        sColMbr = Nothing
                        Dim cellSelction As String = NumberToLetter(iTelephoneCol)

                        ' Stops before building another batch when credits would not pay for one
                        ' number on every ticked register.
                        If numChecks > TpsBalance + TpsCredits Then
                            MsgBox("Not enough credits")
                            blStopChecking = True
                        End If

                        ' One server call carries at most lNumbersPerCall (100) numbers. The last
                        ' condition adds a number only if credits cover it on every ticked
                        ' register. With 2 registers and 7 credits, it queues 3 numbers.
                        Do While iValuesCheck < lNumbersPerCall AndAlso iRowCheck < iBatchSize AndAlso blStopChecking = False AndAlso iStartRow <= iLastRow AndAlso (iValuesCheck + 1) * numChecks <= TpsBalance + TpsCredits
                            'All condition are met...
                            If Not IsNothing(oApp.Cells.Item(iStartRow.ToString, NumberToLetter(iTelephoneCol))) Then
                                sNumber = CleanNumber(oApp.Cells.Item(iStartRow, cellSelction).value)
                                ' Only numbers longer than 8 digits after cleaning are queued. The
                                ' three comma lists grow in step, so position i in each refers to
                                ' the same cell.
                                If Len(sNumber) > 8 Then
                                    sNumbers &= sNumber & ","
                                    sRowNmbr &= iStartRow.ToString & ","
                                    sColMbr &= sTelephoneCol & ","
                                    If chkProgression.Checked = True Then
                                        oApp.Cells.Item(iStartRow, cellSelction).Interior.Color = RGB(102, 255, 255)
                                    End If
                                    iValuesCheck += 1
                                    iRowCheck += 1
                                Else
                                    Application.DoEvents()
                                    If CheckApp(oApp) Then GoTo endd
                                End If
                                'Burn the incremention so if iValuesCheck =0 then code could go in an infinite loop
                                If iStartRow >= iLastRow Or blStopChecking = True Then
                                    ' In both branches the row advances; Exit Do ends this batch
                                    ' at the last row or on a stop request.
                                    iStartRow += 1
                                    Exit Do
                                Else
                                    iStartRow += 1
                                End If
                            Else
                                Application.DoEvents()
                                LogError("6ERROR ENCOUNTERED: ", Err, True)
                                If CheckApp(oApp) Then GoTo endd
                            End If
                        Loop
                        If Len(sNumbers) <> 0 Then
                            ' Drops the trailing comma from each list so the later splits give no
                            ' empty final entry.
                            sNumbers = Mid(sNumbers, 1, Len(sNumbers) - 1)
                            sColMbr = Mid(sColMbr, 1, Len(sColMbr) - 1)
                            sRowNmbr = Mid(sRowNmbr, 1, Len(sRowNmbr) - 1)

                            Log("ABOUT TO SUBMIT DATA TO SERVER", False)
                            Dim strResult As String
                            ' The result is read as matched numbers, then "#", then their prices
                            ' in the same order, both comma-separated; a first part of "ERROR"
                            ' stops the run.
                            strResult = CheckNumberBatch(sNumbers, False, -1)
                            LogError("4ERROR ENCOUNTERED: ", Err, True)
                            Log("CheckNumberBatch done", False)

                            If Split(strResult, "#")(0) = "ERROR" Then
                                blStopChecking = True
                                Log("CheckNumberBatch Error", False)
                            Else
                                Log("TPS Result: [" & strResult & "]", False)
                                Dim strResultSplit() As String = Split(strResult, "#", , CompareMethod.Binary)

                                Dim strResultTPS() As String = Split(strResultSplit(0), ",", , CompareMethod.Binary)
                                Dim strResultTPSprice() As String = Split(strResultSplit(1), ",", , CompareMethod.Binary)
                                Dim strArrayNumbers() As String = Split(sNumbers, ",", , CompareMethod.Binary)
                                Dim strArrayRowNumbers() As String = Split(sRowNmbr, ",", , CompareMethod.Binary)
                                Dim strArrayColNumbers() As String = Split(sColMbr, ",", , CompareMethod.Binary)

                                If Len(strResult) = 0 Then strResult = ","
                                Log("Flagging Excel", False)

                                If CheckApp(oApp) Then GoTo endd
                                ' Each queued number is looked up in the matched list, and its
                                ' position there picks the price passed to FlagTPSCell. Unmatched
                                ' numbers are still flagged with False.
                                For i As Integer = 0 To UBound(strArrayNumbers, 1) Step 1
                                    If IsInArray(strArrayNumbers(i), strResultTPS) Then
                                        Dim index As Long
                                        index = Array.IndexOf(strResultTPS, strArrayNumbers(i))
                                        FlagTPSCell(oApp, strArrayColNumbers(i), strArrayRowNumbers(i), True, strResultTPSprice(index))
                                        iTemCount = iTemCount + 1
                                    Else
                                        FlagTPSCell(oApp, strArrayColNumbers(i), strArrayRowNumbers(i), False, Nothing)
                                    End If
                                Next
                                If chkProgression.Checked = True Then
                                    oApp.Cells.Item(iStartRow.ToString, NumberToLetter(iTelephoneCol)).select()
                                End If
                            End If
                        Else
                            ' iValuesCheck is 0 here, so this stops the run only when combined
                            ' credits are zero or below.
                            If iValuesCheck >= TpsBalance + TpsCredits Then
                                blStopChecking = True
                            End If
                        End If
                        ' Shows queued numbers over matched numbers so far; DoEvents keeps the
                        ' STOP button responsive between batches.
                        txtChecked.Text = CStr(iRowCheck) & " / " & CStr(iTemCount) & " TPS"
                        Application.DoEvents()
                    Loop
                    If iRowCheck > 0 Then
                        If iTemCount > 1 Then
                            MsgBox(CStr(iTemCount) & " numbers have been flagged as TPS registered numbers among " & CStr(iRowCheck) & " rows.")
                        ElseIf iTemCount = 1 Then
                            MsgBox("1 number has been flagged as a TPS number among " & CStr(iRowCheck) & " rows.")
                        Else
                            MsgBox("No TPS numbers have been found among " & CStr(iRowCheck) & " rows.")
                        End If
                    End If
                    TxtCheckNumber.Enabled = True
                    ' Writing the next unscanned row back lets the following run continue where
                    ' this one ended.
                    txtRowStartTPS.Text = iStartRow.ToString
                End If
                oApp.Cells.Item(iStartRow.ToString, NumberToLetter(iTelephoneCol)).select()
            End If
            btnManualCheck.Enabled = True
            Log("STOPPED CHECKING", False)
            Log("Column checked: " & cmbTelephone.Text, False)
            Log("Starting at : " & txtRowStart.Text, False)
            Log("No to checked: " & TxtCheckNumber.Text, False)
            Log("Numbers checked: " & txtChecked.Text, False)
            Log("File name: " & lblXLfilename.Text, False)
            Log("Has header rows: " & chkHeaders.Checked.ToString, False)

            LogError("4ERROR ENCOUNTERED: ", Err, True)
            ' Warns when the remaining credits would not cover one more number.
            If TpsBalance + TpsCredits < numChecks Then LowCredits(True)
        End If
' Shared exit reached normally and from every CheckApp failure; it restores the START state and
' re-enables the tabs disabled at the start.
endd:

        btntpsCheck.Text = "START »"
        btntpsCheck.BackColor = Color.Gainsboro
        TxtCheckNumber.Enabled = True

        LockScreen(False)
        tabdup.Enabled = True
        tabMPS.Enabled = True
        LogError("TPSCHECK ERROR ENCOUNTER: ", Err, True)

    End Sub

#End Region


End Class
