' Exports the grid to an Excel workbook or to a delimited text file, and runs batched checks of
' the phone numbers in one chosen grid column, marking each checked cell with the result. Both
' exporters skip grid column 0. StartBatchDGWProcessing reads the form's options and gathers up to
' 100 cleaned numbers per batch, as far as TpsBalance plus TpsCredits allows. It sends each batch
' to CheckNumberBatch, parses the reply and calls FlagTPSCellDGW once per sent cell. The same
' button starts and stops a run: the run's Application.DoEvents lets a second click come back into
' StartBatchDGWProcessing, which sets the shared blStopChecking flag that the running loops test.
Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Grid column 0 is never exported; grid column 1 becomes the first Excel column. The workbook
    ''' is closed, and an Excel started here is quit, whether the export worked or not; an Excel that
    ''' was already running is left open with the user's workbooks, and its alerts on again.
    ''' </summary>
    Public Sub exportExcelFile(ByVal sFileName As String, ByVal blHasHeader As Boolean, ByVal ixLFileFormat As Integer)
        Dim xlApp As Object
        Dim xlwkBook As Object
        Dim xlSheet As Object
        Dim i As Integer, j As Integer
        Dim progressForm As New formProgress
        Dim blSuccess = False
        Dim blStartedHere = False

        progressForm.launchProgress("Saving file...", "File saved!")
        Try
            ' Reuses an Excel instance that is already running; if none is running the error is
            ' swallowed and xlApp stays Nothing.
            xlApp = GetObject(, "Excel.Application")
        Catch Ex As Exception


        End Try

        ' A new instance is started only when none could be attached, and blStartedHere records
        ' that so cleanup quits only the instance this method owns.
        If IsNothing(xlApp) Then
            Try
                xlApp = CreateObject("Excel.Application")
                blStartedHere = True
            Catch Ex As Exception


            End Try
        End If


        Try
            xlwkBook = xlApp.Workbooks.Add("workbook")


            xlSheet = xlwkBook.ActiveSheet

            ' Alerts stay off so that SaveAs over an existing file and the closes below do not
            ' stop on a prompt; they are turned back on, or Excel is quit, at both exits.
            xlApp.DisplayAlerts = False


            Try
                ' Closes any open workbook whose name matches the target file name so SaveAs does
                ' not clash with it; when no such workbook is open the failing lookup is ignored.
                xlApp.workbooks(getFileNameByPath(sFileName)).close
            Catch ex As Exception


            End Try

            ' After this loop i equals Columns.Count, so i - 1 is the last Excel column written.
            ' With 4 grid columns, headers go to Excel columns 1 to 3 and the bold range runs from
            ' A1 to the letters for column 3.
            If (blHasHeader = True) Then
                For i = 1 To dataGridView.Columns.Count - 1
                    xlSheet.Cells(1, i) = dataGridView.Columns(i).HeaderText
                Next
                xlSheet.Range("A1", getColStringByNumber(i - 1) & "1").Font.Bold = True
                ' -4108 is Excel's centred alignment constant.
                xlSheet.Range("A1", getColStringByNumber(i - 1) & "1").VerticalAlignment = -4108
            End If

            progressForm.setProgress(10, Nothing)
            ' Cell text is gathered into a 2-D array and written with one Value2 assignment
            ' instead of one COM call per cell; the array's last column stays empty because grid
            ' column 0 is skipped.
            Dim oData(dataGridView.Rows.Count - 1, dataGridView.Columns.Count - 1) As String
            Dim row As DataGridViewRow
            i = 0

            For Each row In dataGridView.Rows
                With row

                    For j = 1 To .Cells.Count - 1
                        ' Concatenating with "" turns a Nothing cell value into an empty string.
                        oData(i, j - 1) = "" & row.Cells(j).Value


                        ' ToArgb is used as a Boolean: a nonzero value is true. An unset back
                        ' colour gives 0, so only cells with a style colour are painted. Excel
                        ' column j matches grid column j, and the row is shifted down one more
                        ' when a header occupies row 1.
                        If row.Cells(j).Style.BackColor.ToArgb Then
                            If (blHasHeader = True) Then
                                xlSheet.Range(getColStringByNumber(j) & CStr((i + 2))).Interior.Color = RGB(row.Cells(j).Style.BackColor.R, row.Cells(j).Style.BackColor.G, row.Cells(j).Style.BackColor.B)
                            Else
                                xlSheet.Range(getColStringByNumber(j) & CStr((i + 1))).Interior.Color = RGB(row.Cells(j).Style.BackColor.R, row.Cells(j).Style.BackColor.G, row.Cells(j).Style.BackColor.B)
                            End If
                        End If
                    Next
                    i = i + 1
                    ' Progress steps at a quarter, half and three quarters of the rows; with 100
                    ' rows it shows 30 at row 25, 50 at row 50 and 70 at row 75.
                    If i = Math.Floor(dataGridView.Rows.Count / 4) Then
                        progressForm.setProgress(30, Nothing)
                    ElseIf i = Math.Floor(dataGridView.Rows.Count / 2) Then
                        progressForm.setProgress(50, Nothing)
                    ElseIf i = Math.Floor(dataGridView.Rows.Count * 3 / 4) Then
                        progressForm.setProgress(70, Nothing)
                    End If
                End With
            Next
            progressForm.setProgress(90, Nothing)
            If (blHasHeader = True) Then
                ' j is left at the last row's Cells.Count after its loop, so j - 1 names the last
                ' exported column; i is the number of rows visited.
                xlSheet.Range("A2", getColStringByNumber(j - 1) & CStr(i)).Value2 = oData
            Else

                xlSheet.Range("A1", getColStringByNumber(j - 1) & CStr(i)).Value2 = oData
            End If

            Try
                ' For Excel versions below 12 with format code 56, SaveAs is called without a
                ' format argument; every other case passes ixLFileFormat through.
                If (iExcelVersion < 12 AndAlso ixLFileFormat = 56) Then
                    xlwkBook.saveAs(sFileName)
                Else
                    xlwkBook.saveAs(sFileName, ixLFileFormat)
                End If
                blSuccess = True

            Catch ex As Exception
                ' A failed save is reported and logged here, but control falls through so the
                ' workbook is still closed and Excel released below.
                progressForm.setProgress(0, "Error!")

                MsgBox("Could not save the file in the specified format, at the specified location. Please check that your Excel version supports the format and that you have the permission to write in the folder.")
                Log(ex.ToString(), False)
                progressForm.closeProgress()
            End Try
            xlwkBook.close
            xlwkBook = Nothing

            ' Quits Excel only if this method started it; a pre-existing instance keeps running
            ' with its alerts restored.
            If blStartedHere Then xlApp.Quit() Else xlApp.DisplayAlerts = True

            xlApp = Nothing
            If blSuccess Then
                progressForm.setProgress(100, Nothing)
                MsgBox("Data successfully exported!")
            End If
            progressForm.closeProgress()


        Catch ex As Exception
            progressForm.setProgress(0, "Error!")
            MessageBox.Show(ex.ToString())
            progressForm.closeProgress()
            Try
                If Not IsNothing(xlwkBook) Then xlwkBook.close(False)
                If blStartedHere Then xlApp.Quit() Else xlApp.DisplayAlerts = True
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Writes each field as sDelimiter + value + sDelimiter and joins fields with sSplit,
    ''' overwriting the file. For example, with sSplit "," and sDelimiter as a double quote, a row
    ''' becomes "a","b". Values are written as they are, without escaping.
    ''' </summary>
    Public Sub exportOtherFile(ByVal sFileName As String, ByVal blHasHeader As Boolean, ByVal sSplit As String, ByVal sDelimiter As String)

        Dim file As New System.IO.StreamWriter(sFileName, False)

        Dim i As Integer
        Dim sLine As String

        If (blHasHeader = True) Then
            ' The header starts from grid column 1, so the grid needs at least two columns.
            sLine = sDelimiter & dataGridView.Columns(1).HeaderText & sDelimiter
            For i = 2 To dataGridView.Columns.Count - 1
                sLine = sLine & sSplit & sDelimiter & dataGridView.Columns(i).HeaderText & sDelimiter
            Next
            file.WriteLine(sLine)
        End If
        ' Stops at Rows.Count - 2, so the last grid row is not written.
        For i = 0 To dataGridView.Rows.Count - 2
            sLine = sDelimiter & dataGridView.Rows(i).Cells(1).Value & sDelimiter
            For j As Integer = 2 To dataGridView.Columns.Count - 1
                sLine = sLine & sSplit & sDelimiter & dataGridView.Rows(i).Cells(j).Value & sDelimiter
            Next
            file.WriteLine(sLine)
        Next

        file.Close()
        MsgBox("Data successfully exported!")

    End Sub

    Private Sub StartBatchDGWProcessing()
        Dim iBatchSize As Long = 100
        Dim i As Integer
        Dim iTotalTPSFound As Integer = 0

        Dim iCheckNumber As Integer
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim lMinimumCredit As Long = 0

        ' lMinimumCredit is the credit cost of one number: 0, 1 or 2, depending on how many of the
        ' two list boxes are ticked.
        If chkTPS.Checked Then
            lMinimumCredit += 1
        End If
        If chkCTPS.Checked Then
            lMinimumCredit += 1

        End If

        ' A click while the caption reads STOP arrives through the running loop's DoEvents; it
        ' only raises blStopChecking, and the outer run exits at its next loop test.
        If btntpsCheck.Text = "STOP" Then
            Log("STOP CHECKING", False)
            blStopChecking = True
            RefreshCredits()
        Else

            If chkColumnFlag.Checked = True Then

                ' FlagTPSCellDGW writes to this column by name, so it must exist before any cell
                ' is flagged.
                If Not (dataGridView.Columns.Contains("TPSflag")) Then
                    dataGridView.Columns.Add("TPSflag", "TPS flag")
                End If

            End If

            LockScreen(True)
            Dim sTelephone As String = cmbTelephone.SelectedItem.ToString
            Dim iTelephone As Integer = cmbTelephone.SelectedIndex

            If (chkColumnFlag.Checked Or ChkReplace.Checked Or ChkColor.Checked Or ChkFlag.Checked Or ChkDelete.Checked) = False Then
                MsgBox("Please select at least one option", MsgBoxStyle.Exclamation)
            Else

                blStopChecking = False
                If Not TxtCheckNumber.Text = "0" Then

                    If Err.Number <> 0 Then
                        Log("1ERROR ENCOUNTERED: " & Err.Number & " " & Err.Description, False)
                    End If
                    btntpsCheck.Text = "STOP"
                    btntpsCheck.BackColor = Color.Red
                    ' A non-numeric count is reset to "0", so the parse below gives 0 and the
                    ' batch loop does not run.
                    If IsNumeric(TxtCheckNumber.Text) Then
                        iCheckNumber = CInt(TxtCheckNumber.Text)
                    Else
                        TxtCheckNumber.Text = "0"
                    End If
                    iCheckNumber = Integer.Parse(TxtCheckNumber.Text)
                    i = 0
                    If IsNumeric(txtRowStartTPS.Text) Then
                        iStart = Max(Integer.Parse(txtRowStartTPS.Text) - 1 + iRowIndexGap, 0)

                        Log("beginning at row #" & iStart, False)

                        txtRowStartTPS.Text = CStr(Integer.Parse(txtRowStartTPS.Text))
                    Else
                        iStart = 0
                        txtRowStartTPS.Text = "1"
                    End If
                    ' iEnd is inclusive and capped at Rows.Count - 2, so the last grid row is
                    ' never checked. For example, start 4, count 100 and 500 rows give min(104,
                    ' 498) = 104.
                    iEnd = Min(iStart + iCheckNumber, dataGridView.Rows.Count - 2)

                    Log("iLastCell = " & iEnd, False)

                    If iStart <= dataGridView.Rows.Count - 1 Then
                        Dim sQuery As String
                        Dim k As Integer

                        Dim arrCols() As String
                        Dim arrNumbers() As String
                        Dim arrRows() As String
                        Dim sBatch() As String
                        Dim sMatchedNumbers() As String
                        Dim sMatchedFlags() As String

                        Do While i < iCheckNumber And iStart <= iEnd And Not blStopChecking
                            Dim iNumber As Integer = 0
                            Dim sNumber As String = Nothing
                            Dim sRows As String = Nothing
                            Dim sCols As String = Nothing

                            ' Stops before a batch when even one number cannot be paid for.
                            If lMinimumCredit > TpsBalance + TpsCredits Then
                                MsgBox("Not enough credits")
                                blStopChecking = True
                            End If

                            ' Each batch holds at most 100 numbers and only as many as the credits
                            ' cover: with a cost of 2 and 7 credits left, (n + 1) * 2 <= 7 allows
                            ' 3 numbers.
                            Do While iNumber < iBatchSize AndAlso i < iCheckNumber AndAlso iStart <= iEnd AndAlso Not blStopChecking AndAlso ((iNumber + 1) * lMinimumCredit <= (TpsBalance + TpsCredits))

                                If (Not IsNothing(dataGridView.Rows(iStart).Cells(iTelephone))) Then
                                    Dim sValue As String

                                    sValue = CleanNumber(dataGridView.Rows(iStart).Cells(iTelephone).Value)
                                    ' Cleaned values of 8 characters or fewer are skipped; the row
                                    ' still advances but does not count toward i.
                                    If Len(sValue) > 8 Then
                                        ' sNumber, sRows and sCols are parallel comma lists: the
                                        ' k-th entry of each refers to the same cell.
                                        sNumber = sNumber & sValue & ","
                                        sRows = sRows & iStart.ToString() & ","
                                        sCols = sCols & iTelephone.ToString() & ","
                                        iNumber = iNumber + 1
                                        i = i + 1
                                    End If

                                    If blStopChecking Then
                                        iStart += 1
                                        Exit Do
                                    End If


                                    iStart += 1
                                End If
                            Loop
                            If Len(sNumber) <> 0 Then
                                ' Drops the trailing comma from each list so they can be split
                                ' into matching arrays.
                                sNumber = Mid(sNumber, 1, Len(sNumber) - 1)
                                sCols = Mid(sCols, 1, Len(sCols) - 1)
                                sRows = Mid(sRows, 1, Len(sRows) - 1)

                                sQuery = CheckNumberBatch(sNumber, False, -1)

                                ' The reply is split on "#": an "ERROR" first field ends the run;
                                ' otherwise field 0 lists matched numbers and field 1 lists their
                                ' flags at the same positions.
                                If Split(sQuery, "#")(0) = "ERROR" Then
                                    blStopChecking = True
                                    Log("CheckNumberBatch Error", False)
                                Else
                                    sBatch = Split(sQuery, "#")

                                    sMatchedNumbers = Split(sBatch(0), ",")
                                    sMatchedFlags = Split(sBatch(1), ",")

                                    arrNumbers = Split(sNumber, ",")
                                    arrRows = Split(sRows, ",")
                                    arrCols = Split(sCols, ",")

                                    For k = 0 To UBound(arrNumbers)

                                        ' A sent number is matched by exact string equality; its
                                        ' flag is taken from the same index j in the flag list.
                                        If IsInArray(arrNumbers(k), sMatchedNumbers) Then
                                            Dim j As Long
                                            j = Array.IndexOf(sMatchedNumbers, arrNumbers(k))
                                            FlagTPSCellDGW(dataGridView, Integer.Parse(arrCols(k)), Integer.Parse(arrRows(k)), True, sMatchedFlags(j))
                                            iTotalTPSFound += 1
                                        Else
                                            ' Unmatched numbers are still marked, as not listed,
                                            ' so the OK colour can be applied.
                                            FlagTPSCellDGW(dataGridView, Integer.Parse(arrCols(k)), Integer.Parse(arrRows(k)), False)
                                        End If
                                    Next
                                End If
                            Else
                                ' Nothing was collected this round, so iNumber is 0 here; the run
                                ' stops once the combined balance and credits are 0 or below.
                                If iNumber >= (TpsBalance + TpsCredits) Then
                                    blStopChecking = True
                                End If
                            End If

                            txtChecked.Text = CStr(i) & " / " & CStr(iTotalTPSFound) & " TPS"
                            If chkProgression.Checked = True Then
                                dataGridView.FirstDisplayedScrollingRowIndex = Max(0, iStart - 15)
                            End If
                            ' Keeps the form responsive, which is what lets the STOP click reach
                            ' blStopChecking.
                            Application.DoEvents()

                        Loop
                        If i > 0 Then
                            If iTotalTPSFound > 1 Then
                                MsgBox(CStr(i) & " rows checked and " & CStr(iTotalTPSFound) & " TPS numbers found.")
                            ElseIf iTotalTPSFound = 1 Then
                                MsgBox(CStr(i) & " rows checked and 1 TPS number found.")
                            Else
                                MsgBox(CStr(i) & " rows checked and no TPS numbers found.")
                            End If
                        End If

                        TxtCheckNumber.Enabled = True
                        txtRowStartTPS.Text = (iStart + 1 - iRowIndexGap).ToString()
                    Else
                        MsgBox("Specified start out of bound")
                    End If
                End If
                If (TpsBalance + TpsCredits < lMinimumCredit) Then
                    LowCredits(True)


                End If
            End If
        End If
        ' The button and screen are reset on every path, including after a stop request or a
        ' validation message.
        btntpsCheck.Text = "START » "
        btntpsCheck.BackColor = Color.Green
        TxtCheckNumber.Enabled = True
        LockScreen(False)
        tabdup.Enabled = True
        tabMPS.Enabled = True


    End Sub

    Private Sub FlagTPSCellDGW(ByRef DGW As DataGridView, ByVal iCol As Integer, ByVal iRow As Integer, ByVal blTPS As Boolean, Optional ByVal sFlag As String = Nothing)

        ' If no marking option is ticked, colouring is switched on so that each check leaves a
        ' visible result.
        If Not (ChkColor.Checked Or ChkFlag.Checked Or ChkReplace.Checked Or ChkDelete.Checked Or chkColumnFlag.Checked) Then
            ChkColor.Checked = True
        End If
        If blTPS Then
            Log("FLAG : " & iRow & "," & iCol & "  TPS", False)
        Else
            Log("FLAG : " & iRow & "," & iCol & "  NOT TPS", False)
        End If

        If ChkColor.Checked Then
            If blTPS Then
                dataGridView.Rows(iRow).Cells(iCol).Style.BackColor = btnColorTPS.BackColor
            Else
                dataGridView.Rows(iRow).Cells(iCol).Style.BackColor = btnColorOK.BackColor
            End If
        End If
        ' The value actions run in order, and a later one overwrites an earlier one: with both
        ' Flag and Replace ticked the cell ends as "TPS", and Delete clears it whatever came
        ' before.
        If ChkFlag.Checked And blTPS Then
            dataGridView.Rows(iRow).Cells(iCol).Value = "TPS " & dataGridView.Rows(iRow).Cells(iCol).Value
        End If

        If ChkReplace.Checked And blTPS Then
            dataGridView.Rows(iRow).Cells(iCol).Value = "TPS"
        End If
        If ChkDelete.Checked And blTPS Then
            dataGridView.Rows(iRow).Cells(iCol).Value = Nothing

        End If
        If chkColumnFlag.Checked And blTPS Then
            If chkAutoFlag.Checked Then

                ' Flag "1", "2" and "3" map to the three labels; any other value, including
                ' Nothing, falls back to "TPS".
                Select Case sFlag
                    Case "1"
                        dataGridView.Rows(iRow).Cells("TPSflag").Value = "TPS"
                    Case "2"
                        dataGridView.Rows(iRow).Cells("TPSflag").Value = "CTPS"
                    Case "3"
                        dataGridView.Rows(iRow).Cells("TPSflag").Value = "TPS/CTPS"
                    Case Else
                        dataGridView.Rows(iRow).Cells("TPSflag").Value = "TPS"
                End Select
            Else

                ' Without auto flagging, the user's own text from txtFlagText is written for every
                ' listed number.
                dataGridView.Rows(iRow).Cells("TPSflag").Value = txtFlagText.Text
            End If
        End If
    End Sub

End Class
