' Labels duplicate rows in the worksheet oApp, using a key built from up to four mapped columns. A
' first pass joins each row's cleaned cells into a key line and its reading position into an index
' line. Both are pasted through the clipboard, in blocks of 1000, into two spare columns past the
' used range. The sheet is then sorted by key, and a second pass compares each key with the row
' above to write group labels, flags and optional deletions. A final sort by index or label
' reorders the rows before the two helper columns are deleted. blStopChecking, tested by every
' loop, ends a run early, and all paths finish at endscreenDynamics, which restores the form.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

    Private Sub StartduplicateBatchProcessing()
        ' Errors do not stop this routine; execution moves on to the next line, and the LogError
        ' calls and the closing message read Err afterwards to report what failed.
        On Error Resume Next
        System.Windows.Forms.Application.DoEvents()

        ' The button caption holds the running state: a call made while it reads "STOP » " only
        ' raises blStopChecking, which each loop below tests after DoEvents lets queued clicks
        ' run, and then resets the button.
        If checkduplicate.Text = "STOP » " Then
            blStopChecking = True
            checkduplicate.Text = "START » "
            checkduplicate.BackColor = Color.Gainsboro
            GoTo endscreenDynamics
        End If
        If MsgBox("Is the mapping correct?", vbYesNo, sAppName) <> vbYes Then GoTo endscreenDynamics

        Log("SCREENING SELECTED: [duplicate]", False)


        Log("##### START duplicate CHECKING (user: " & User & ")", False)
        Dim CurrentTick As Long
        Dim EndPos As Integer
        Dim arrNetwork As String

        Dim sReturn As String
        Dim rRow As Long
        Dim lFoundRow As Integer
        'copy before 
        LockScreen(True)
        If chkCopy.Checked = True Then
            ' Worksheet.Copy with a sheet argument places the copy before that sheet, so oApp is
            ' repointed to the new first sheet and all later edits land on the copy.
            oApp.Copy(oXL.Sheets(1))
            oApp = oXL.Sheets(1)
            oApp.Cells.Item(1, 1).select()
        End If

        'needs to be disabled due to duplicate processing

        tabTPS.Enabled = False
        tabMPS.Enabled = False

        Dim oRange As Object
        Dim strFirstColNo As String
        Dim strSecondColNo As String
        Dim strThirdColNo As String
        Dim strFourthColNo As String
        ' No two mapped fields may name the same column; the first field is compared even when
        ' empty, so an empty first field alongside an empty second field also stops here.
        If dufirst.Text = dusecond.Text OrElse dufirst.Text = duthird.Text OrElse dufirst.Text = dufourth.Text OrElse (Not dusecond.Text = Nothing AndAlso (dusecond.Text = duthird.Text OrElse dusecond.Text = dufourth.Text)) OrElse (Not duthird.Text = Nothing AndAlso dufourth.Text = duthird.Text) Then
            MsgBox("At least two of the mapped fields refer to the same column." & vbCrLf & "Please check the mapping.", vbExclamation, sAppName)
            Log("At least two of the mapped fields refer to the same column.", False)
            GoTo endscreenDynamics
        End If


        Log("Initialise variables for Address screen", False)
        blStopChecking = False

        Log("COLUMN NAMES: [" & dufirst.Text & "],[" & dusecond.Text & "],[" & duthird.Text & "],[" & dufourth.Text & "]", False)

        ' EndPos is the number of fields used for the key, counted in order until the first blank
        ' one, so a blank second field gives EndPos 1 and ignores anything mapped in the third and
        ' fourth.
        If Len(dusecond.Text) = 0 Then
            strSecondColNo = "-1"
            strThirdColNo = "-1"
            strFourthColNo = "-1"

            EndPos = 1

        ElseIf Len(duthird.Text) = 0 Then
            strThirdColNo = "-1"
            strFourthColNo = "-1"
            EndPos = 2
        ElseIf Len(dufourth.Text) = 0 Then
            'didn't have the key heading but WAS mapped
            strFourthColNo = "-1"

            EndPos = 3
        Else
            EndPos = 4
        End If

        ' arrColumns turns a list position into a column number held as text; if a lookup raises
        ' an error, On Error Resume Next skips the assignment and the -1 set above stays.
        strFirstColNo = arrColumns(dufirst.SelectedIndex)
        LogError("ERROR: setting dufirst", Err, True)
        strSecondColNo = arrColumns(dusecond.SelectedIndex)
        strThirdColNo = arrColumns(duthird.SelectedIndex)
        strFourthColNo = arrColumns(dufourth.SelectedIndex)

        Dim iFirstCol As Integer
        Dim iSecondCol As Integer
        Dim iThirdCol As Integer
        Dim iFourthCol As Integer

        ' Unused fields parse to -1 here and are never read in the key loops, which only reach the
        ' columns EndPos allows.
        iFirstCol = Integer.Parse(strFirstColNo)
        iSecondCol = Integer.Parse(strSecondColNo)
        iThirdCol = Integer.Parse(strThirdColNo)
        iFourthCol = Integer.Parse(strFourthColNo)


        Log("COLUMN No: [" & strFirstColNo & "],[" & strSecondColNo & "],[" & strThirdColNo & "],[" & strFourthColNo & "]", False)


        ' A row limit of zero skips the whole run and goes straight to the cleanup; otherwise
        ' intCheckNumber caps the rows read in each of the two passes.
        If CDbl(txtcheckdup.Text) <> 0 Then
            checkduplicate.Text = "STOP » "
            checkduplicate.BackColor = Color.IndianRed
            TxtCheckNumber.Enabled = False

            NumberCheck = txtcheckdup.Text
            Dim intCheckNumber As Long

            intCheckNumber = Long.Parse(txtcheckdup.Text)
            'get offset of actual records processed
            CurrentTick = 0

            If CheckApp(oApp) Then GoTo endscreenDynamics

            ' Both passes start from this row, and a value below 1 is raised to 1 and written back
            ' to the box.
            rRow = Integer.Parse(txtrowstartdup.Text)

            If rRow < 1 Then
                rRow = 1
                txtrowstartdup.Text = 1
            End If


            Dim RowCount As Long

            ' Both passes stop at this row number or at the row limit, whichever comes first.
            RowCount = oApp.UsedRange.Rows.Count
            System.Windows.Forms.Application.DoEvents()

            LogError("Error first setting active cell", Err, True)

            Log("Start looping...", False)


            Dim strFirstLetter As String

            Dim strSecondLetter As String
            Dim strThirdLetter As String
            Dim strFourthLetter As String

            strFirstLetter = NumberToLetter(iFirstCol)
            strSecondLetter = NumberToLetter(iSecondCol)
            strThirdLetter = NumberToLetter(iThirdCol)
            strFourthLetter = NumberToLetter(iFourthCol)

            Log("COLUMN Letters: [" & strFirstLetter & "],[" & strSecondLetter & "],[" & strThirdLetter & "],[" & strFourthLetter & "]", False)
            ' An unmapped column (-1) has no letter; that error is expected and cleared here, so
            ' that Err holds only what fails from here on.
            Err.Clear()

            Dim RemarkCol As Integer

            ' RemarkCol is the last used column, and the helper columns sit past it: for a used
            ' range in columns 1 to 6, the label goes to 8, the flag to 9, the key to 10 and the
            ' index to 11.
            RemarkCol = oApp.UsedRange.Column + oApp.UsedRange.Columns.Count - 1

            Dim strKeys As String
            Dim strIndexes As String

            ' The "*" key and -1 index take the first pasted line, which becomes the header row,
            ' and -1 keeps that row on top when the sheet is later sorted by index.
            If chkHeaders.Checked = True Then
                'toggled for headers retained

                'create a blank placeholder to fill later for real header

                strKeys = "*" & vbCrLf
                strIndexes = "-1" & vbCrLf
                'address -5 duplicate
                oApp.Cells.Item(1, RemarkCol + 2).value = "duplicate" '1000 list

            Else

                strKeys = Nothing
                strIndexes = Nothing
            End If


            ' batchTick counts blocks already pasted, so block n lands at row n*1000+1.
            Dim batchTick As Integer = 0


            Dim Filepath() As String


            Filepath = Split(lblXLfilename.Text, "\")

            ' Only the file name after the last backslash is passed together with the row limit,
            ' and a False result ends the run before any sheet is read.
            If Not CheckDedupeCredits(Filepath(UBound(Filepath)), intCheckNumber) Then GoTo endscreenDynamics


            'Deal with column keys

            Select Case EndPos

                ' With one field the key is the cleaned first column alone; cases 2 to 4 join two,
                ' three or four cleaned columns with "|".
                Case 1
                    'set out according key heading

                    Do While CurrentTick < intCheckNumber And Not blStopChecking = True And rRow <= RowCount
                        ' strIndexes records each row's position in reading order so the sheet can be
                        ' sorted back later.
                        strIndexes = strIndexes & CurrentTick & vbCrLf

                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strFirstLetter).value)
                        strKeys = strKeys & vbCrLf

                        ' On the last used row the row has already been added to the buffers, so
                        ' leaving here still lets the flush after the loop paste it.
                        If rRow >= RowCount Or blStopChecking = True Then
                            rRow = rRow + 1
                            Exit Do
                        End If

                        ' Row numbers ending in 0 refresh the progress text, and those ending in
                        ' 000 flush the buffers; starting at row 1 without headers, rows 1 to 1000
                        ' fill cells 1 to 1000, then rows 1001 to 2000 fill cells 1001 to 2000.
                        If rRow.ToString.EndsWith("0") Then
                            txtDupDisplay.Text = "Pre-processing rows : " & rRow
                            System.Windows.Forms.Application.DoEvents()
                            If rRow.ToString.EndsWith("000") Then
                                Clipboard.SetDataObject(strKeys)
                                ' Each line break in the clipboard text becomes a new row in the
                                ' paste, so a block of lines fills consecutive cells downward from
                                ' the selected one.
                                oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 4).select()
                                oApp.Paste()
                                Clipboard.SetDataObject(strIndexes)
                                oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 5).select()
                                oApp.Paste()

                                ' Emptying the buffers after each paste keeps the strings from
                                ' growing past one block.
                                strKeys = Nothing
                                strIndexes = Nothing

                                batchTick = batchTick + 1

                            End If
                        End If

                        CurrentTick = CurrentTick + 1

                        rRow = rRow + 1
                    Loop

                Case 2

                    'set out according key heading


                    Do While CurrentTick < intCheckNumber And Not blStopChecking = True And rRow <= RowCount
                        strIndexes = strIndexes & CurrentTick & vbCrLf

                        ' "|" never comes out of cleanstring, so it keeps the columns apart.
                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strFirstLetter).value) & "|"
                        ' The second cleaned column completes the two-part key before the line
                        ' break.
                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strSecondLetter).value)
                        strKeys = strKeys & vbCrLf


                        If rRow >= RowCount Or blStopChecking = True Then
                            'stop when we reach end of email reached confirm when empty email database reached

                            rRow = rRow + 1
                            Exit Do
                        End If
                        If rRow.ToString.EndsWith("0") Then
                            txtDupDisplay.Text = "Pre-processing rows : " & rRow
                            System.Windows.Forms.Application.DoEvents()
                            If rRow.ToString.EndsWith("000") Then


                                Clipboard.SetDataObject(strKeys)
                                oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 4).select()
                                oApp.Paste()
                                Clipboard.SetDataObject(strIndexes)
                                oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 5).select()
                                oApp.Paste()

                                strKeys = Nothing
                                strIndexes = Nothing

                                batchTick = batchTick + 1
                            End If
                        End If
                        CurrentTick = CurrentTick + 1

                        rRow = rRow + 1
                    Loop

                Case 3

                    'set out according key heading


                    Do While CurrentTick < intCheckNumber And Not blStopChecking = True And rRow <= RowCount
                        strIndexes = strIndexes & CurrentTick & vbCrLf

                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strFirstLetter).value) & "|"
                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strSecondLetter).value) & "|"
                        ' The three-part key follows the same order as the mapping fields, so the
                        ' same values in different columns give different keys.
                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strThirdLetter).value)

                        strKeys = strKeys & vbCrLf


                        If rRow >= RowCount Or blStopChecking = True Then
                            'stop when we reach end of email reached confirm when empty email database reached

                            rRow = rRow + 1
                            Exit Do
                        End If
                        If rRow.ToString.EndsWith("0") Then
                            txtDupDisplay.Text = "Pre-processing rows : " & rRow
                            System.Windows.Forms.Application.DoEvents()
                            If rRow.ToString.EndsWith("000") Then

                                Clipboard.SetDataObject(strKeys)
                                oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 4).select()
                                oApp.Paste()
                                Clipboard.SetDataObject(strIndexes)
                                oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 5).select()
                                oApp.Paste()

                                strKeys = Nothing
                                strIndexes = Nothing

                                batchTick = batchTick + 1
                            End If
                        End If
                        CurrentTick = CurrentTick + 1

                        rRow = rRow + 1
                    Loop

                Case 4

                    'set out according key heading


                    Do While CurrentTick < intCheckNumber And Not blStopChecking = True And rRow <= RowCount
                        strIndexes = strIndexes & CurrentTick & vbCrLf

                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strFirstLetter).value) & "|"
                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strSecondLetter).value) & "|"
                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strThirdLetter).value) & "|"

                        ' The fourth part closes the key without a trailing separator, matching
                        ' the shorter cases.
                        strKeys = strKeys & cleanstring(oApp.Cells.Item(rRow.ToString, strFourthLetter).value)

                        strKeys = strKeys & vbCrLf

                        If rRow >= RowCount Or blStopChecking = True Then
                            'stop when we reach end of email reached confirm when empty email database reached

                            rRow = rRow + 1
                            Exit Do
                        End If
                        If rRow.ToString.EndsWith("0") Then
                            txtDupDisplay.Text = "Pre-processing rows : " & rRow
                            System.Windows.Forms.Application.DoEvents()
                            If rRow.ToString.EndsWith("000") Then

                                Clipboard.SetDataObject(strKeys)
                                oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 4).select()
                                oApp.Paste()
                                Clipboard.SetDataObject(strIndexes)
                                oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 5).select()
                                oApp.Paste()

                                strKeys = Nothing
                                strIndexes = Nothing

                                batchTick = batchTick + 1
                            End If
                        End If
                        CurrentTick = CurrentTick + 1

                        rRow = rRow + 1
                    Loop

            End Select

            'flush buffer for last number of rows

            Clipboard.SetDataObject(strKeys)

            'address -3 temp header
            oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 4).select()
            ' The remainder lands right after the last full block, e.g. after flushes at rows 1000
            ' and 2000 it starts at row 2001.
            oApp.Paste()

            Clipboard.SetDataObject(strIndexes)

            'address -4 temp header
            oApp.Cells.Item(batchTick * 1000 + 1, RemarkCol + 5).select()
            oApp.Paste()

            oApp.Cells.Item("1", RemarkCol + 4).select() 'address

            ' Sorting on the key column in ascending order, with the index as second key, puts
            ' identical keys on adjacent rows in their original reading order, which the pass
            ' below relies on.
            oRange = oApp.Range(NumberToLetter(RemarkCol + 4) & "2")
            Dim oIndexKey As Object
            oIndexKey = oApp.Range(NumberToLetter(RemarkCol + 5) & "2")

            oApp.Columns.Sort(oRange, 1, oIndexKey, , 1, , , 0, 1, False, 1, , 0)
            ' The second pass restarts at the same start row; batchTick is reused here as the
            ' duplicate group number and lFoundRow counts flagged rows.
            rRow = Integer.Parse(txtrowstartdup.Text)
            CurrentTick = 0
            lFoundRow = 0
            batchTick = 0

            Do While CurrentTick < intCheckNumber And Not blStopChecking = True And rRow <= RowCount
                ' Row 1 has no row above to compare with, so it is always flagged as not
                ' duplicate.
                If rRow = 1 Then
                    FlagdupCell(oApp, rRow, RemarkCol, 0)
                Else

                    'quickly trim the pre and followng record

                    arrNetwork = oApp.Cells.Item(rRow.ToString, RemarkCol + 4).value

                    sReturn = oApp.Cells.Item((rRow - 1).ToString, RemarkCol + 4).value

                    ' Keys are compared without case or outer spaces, so "Smith|1" and " smith|1"
                    ' count as equal.
                    arrNetwork = LCase(Trim(arrNetwork))
                    sReturn = LCase(Trim(sReturn))

                    If arrNetwork = sReturn Then


                        ' An empty label on the row above starts a new group: for three matching
                        ' rows 5, 6 and 7, row 6 opens group 1 and labels rows 5 and 6, and row 7
                        ' then joins Duplicate(1), leaving lFoundRow at 3.
                        If oApp.Cells.Item((rRow - 1).ToString, RemarkCol + 2).value = "" Then
                            batchTick = batchTick + 1
                            lFoundRow = lFoundRow + 2
                            FlagdupCell(oApp, rRow - 1, RemarkCol, 1)
                            oApp.Cells.Item(rRow.ToString, RemarkCol + 2).value = "Duplicate(" & batchTick & ")"
                            oApp.Cells.Item((rRow - 1).ToString, RemarkCol + 2).value = "Duplicate(" & batchTick & ")"
                        Else

                            lFoundRow = lFoundRow + 1

                            oApp.Cells.Item(rRow.ToString, RemarkCol + 2).value = "Duplicate(" & batchTick & ")"

                        End If


                        ' Every row in a group, including the first one labelled above, is flagged
                        ' as duplicate.
                        FlagdupCell(oApp, rRow, RemarkCol, 1)


                        ' The optional "x" goes in the column just past the label column.
                        If ChkFlag.Checked = True Then
                            'duplicate flag column
                            oApp.Cells.Item(rRow.ToString, RemarkCol + 3).value = "x" '1000 list
                        End If

                        If ChkDelete.Checked = True Then
                            ' Only the sheet's own columns are cleared: the label, key and index
                            ' beyond them still serve the next row's comparison and the sort back.
                            oApp.Range(oApp.Cells.Item(rRow, 1), oApp.Cells.Item(rRow, RemarkCol)).clear()
                        End If
                    Else
                        FlagdupCell(oApp, rRow, RemarkCol, 0)
                    End If ' are comparatives the same

                End If ' first row


                ' Leaving on the last used row also skips the progress update, which the line
                ' after the loop repeats.
                If rRow >= RowCount Or blStopChecking = True Then
                    rRow = rRow + 1
                    Exit Do
                End If
                rRow = rRow + 1

                CurrentTick = CurrentTick + 1
                ' The progress text and DoEvents run once every ten rows, which also lets a stop
                ' click through.
                If CurrentTick.ToString.EndsWith("0") Then
                    txtDupDisplay.Text = "Scanning record " & CurrentTick & " for duplicates"
                    System.Windows.Forms.Application.DoEvents()

                End If


            Loop

            txtDupDisplay.Text = "Scanning record " & CurrentTick + 1 & " for duplicates"

            'sort back into order
            If ChkReplace.Checked = True Then
                ' Sorting by the label column, with the index as second key, gathers rows with the
                ' same label together in their original order within each label.
                oRange = oApp.Range(NumberToLetter(RemarkCol + 2) & "2")
                oIndexKey = oApp.Range(NumberToLetter(RemarkCol + 5) & "2")

                oApp.Columns.Sort(oRange, 1, oIndexKey, , 1, , , 0, 1, False, 1, , 0)
            Else

                ' Sorting by the index alone, starting from row 1, puts the rows back in reading
                ' order with the header's -1 first.
                oRange = oApp.Range(NumberToLetter(RemarkCol + 5) & "1")

                oApp.Columns.Sort(oRange, 1, , , , , , 0, 1, False, 1, , 0)
            End If

            ' Only the key and index helper columns are removed, so the label and flag columns
            ' stay beside the data.
            oRange = oApp.Range(NumberToLetter(RemarkCol + 4) & ":" & NumberToLetter(RemarkCol + 5))
            oRange.Delete()


            ' A failed paste, sort or cell access leaves its error in Err, and the keys may then be
            ' stale or missing.
            If Err.Number <> 0 Then
                LogError("ERROR: duplicate screening", Err, True)
                MsgBox("An error occured during the duplicate screening process. The results might not be completely right.", vbExclamation, sAppName)
            Else
                MsgBox("Dedupe screening done", vbInformation, sAppName)
            End If

        End If

' Reached by every GoTo and at the normal end.
endscreenDynamics:


        ' The button caption, row-limit box, screen lock and tabs are restored here on every path,
        ' including the early exits.
        checkduplicate.Text = "START »"
        TxtCheckNumber.Enabled = True
        checkduplicate.BackColor = Color.Gainsboro
        LockScreen(False)

        tabdup.Enabled = True
        tabTPS.Enabled = True
        tabMPS.Enabled = True

    End Sub


End Class
