' Runs a batch check of spreadsheet rows against a remote MPS service and marks each row in the
' sheet by the result. StartMPSBatchProcessing reads the address, postcode, optional company-name
' and optional first-name or initial columns from the sheet held by oApp. It builds
' comma-separated lists of up to 50 keys per request, sends each list through CheckAddressBatch,
' and flags or unflags every sent row through FlagMPSCell according to the matches returned. The
' cell helpers wrap oApp.Cells and mostly swallow errors, so a failed read comes back as Nothing.
' The form-level fields blStopChecking, MpsCredits and MpsBalance are shared between the
' START/STOP button handler and the batch loop, and decide when a run ends.
Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

#Region "Mps"
    ''' <summary>
    ''' Serves as both start and stop handler. Because the batch loop calls DoEvents, a second click
    ''' arrives while a run is active, sees the "STOP » " caption and only sets blStopChecking. The
    ''' running loop then exits at its next condition check.
    ''' </summary>
    Private Sub StartMPSBatchProcessing()

        Dim lSheetRow As Long
        Dim lMaxRows As Long
        ' Caps how many keys go into one request; each inner loop stops adding rows once 50 keys
        ' are collected.
        Dim nAddressesPerCheck As Long = 50

        On Error Resume Next
        Application.DoEvents()

        If btnMPSCheck.Text = "STOP » " Then

            blStopChecking = True

            'update credits balance
            RefreshCredits()

        Else

            ' Answering No skips the whole run but still reaches the credit check and the
            ' endMpsCheck reset.
            If MsgBox("Is the mapping correct?", vbYesNo, sAppName) = vbYes Then

                Dim arrResponse() As String
                Dim sFlagText As String = "MPS"

                ' Input such as "abc" fails to parse, so Err.Number is nonzero, the field is reset
                ' to "0" and nothing runs.
                lMaxRows = Long.Parse(txtCheckMPS.Text)
                If Err.Number Then
                    txtCheckMPS.Text = "0"
                    MsgBox("Wrong value in 'No of rows to check'")
                    Exit Sub
                End If

                ' Catches zero or negative input, for example "-5", which parses without error.
                If lMaxRows <= 0 Then
                    txtCheckMPS.Text = "0"
                    MsgBox("The no of rows to check is not specified")
                    Exit Sub
                End If

                ' The screen and tabs stay locked until endMpsCheck, which every path below falls
                ' through to or jumps to.
                LockScreen(True)
                tabTPS.Enabled = False

                ' With no flagging option chosen, the form grows to show PanelOptions and no rows
                ' are checked.
                If chkColumnFlag.Checked = False And ChkReplace.Checked = False And _
                    ChkColor.Checked = False And ChkFlag.Checked = False And ChkDelete.Checked = False Then
                    MsgBox("Please select at least one flagging option", MsgBoxStyle.Exclamation)
                    Dim nStep As Integer = PanelOptions.Top + PanelOptions.Height + 35
                    Me.Height = nStep
                    PanelOptions.Visible = True

                ElseIf CheckMapping() Then 'check the mapping correctness

                    Log("Initialise variables for Address screen", False)

                    Dim nCountChecked As Long
                    Dim k As Long
                    Dim lRowsToCheck As Long
                    Dim lLastRow As Integer
                    Dim sRowList As String
                    Dim arrRows As String()
                    Dim arrMatched As String()
                    Dim arrKeys As String()
                    Dim lCounter As Integer
                    Dim sCompanyName As String
                    Dim ColAddressText As String
                    Dim ColCodeText As String
                    Dim sKeys As String
                    Dim sResponse As String
                    Dim sFirstnames As String
                    Dim sInitial As String
                    Dim FirstNamesList As String()
                    Dim InitialsList As String()

                    Dim lColName As Integer
                    Dim nCol As Integer
                    Dim lColPostcode As Integer
                    Dim lColFirstnames As Integer
                    Dim lColInitials As Integer
                    Dim lColTitle As Integer

                    Dim nCountFlagged As Integer = 0   'counter

                    blStopChecking = False

                    ' The column combo boxes' SelectedIndex values are used directly as sheet
                    ' column numbers. Only the optional columns below are set to -1 when their
                    ' text is empty; address and postcode are always taken as mapped.
                    nCol = txtColAddress.SelectedIndex      'address
                    lColPostcode = txtColPostcode.SelectedIndex    'postcode
                    lColInitials = txtColInitial.SelectedIndex     'initials
                    lColFirstnames = txtColFirstname.SelectedIndex  'firstname
                    lColName = txtColName.SelectedIndex        'company name

                    If Len(txtColInitial.Text) = 0 Then lColInitials = -1
                    If Len(txtColFirstname.Text) = 0 Then lColFirstnames = -1
                    If Len(txtColName.Text) = 0 Then lColName = -1

                    ' A title column of -1 is passed to FlagMPSCell, so the title is treated as
                    ' unmapped.
                    lColTitle = -1               'Let's not check the Title, as it can be blank

                    ' blInitialCheck is form-level state recording whether initials are mapped for
                    ' this run.
                    blInitialCheck = (lColInitials <> -1)

                    ' CDbl of a nonzero count is True; the count was already checked to be above
                    ' zero.
                    If CDbl(txtCheckMPS.Text) Then

                        btnMPSCheck.Text = "STOP » "
                        TxtCheckNumber.Enabled = False
                        btnMPSCheck.BackColor = Color.IndianRed

                        ' NumberCheck is form-level and is overwritten here with the row count for
                        ' this run.
                        NumberCheck = CInt(txtCheckMPS.Text)           ' update caller to override Regular/DataCheck modules

                        ' get user-supplied param
                        lRowsToCheck = Long.Parse(txtCheckMPS.Text)

                        ' reset counter of checked rows
                        nCountChecked = 0 : lCounter = 0

                        ' make sure the App is OK
                        If CheckApp(oApp) Then GoTo endMpsCheck

                        ' retrieve starting point
                        lSheetRow = Integer.Parse(txtRowStart.Text)

                        ' Lets pending UI messages through before the long scan starts.
                        Application.DoEvents()

                        'address chk
                        lLastRow = LastCellPosition(nCol, False)

                        ' Each pass of this loop builds and sends one batch.
                        While nCountChecked < lRowsToCheck And Not (blStopChecking) And lSheetRow <= lLastRow

                            ' Every outer pass starts a fresh batch, so the key, row and gender
                            ' lists are cleared here.
                            lCounter = 0
                            sRowList = Nothing
                            sKeys = Nothing
                            sRowList = Nothing
                            sFirstnames = Nothing
                            sInitial = Nothing

                            Dim lColFirstOrInitial As Long = 0
                            Dim FirstNamesGenderList As String = Nothing
                            Dim sGenderLetter As String = Nothing

                            ' Unlike the branch below, this one requires the company-name cell to
                            ' read as non-Nothing, even when lColName is -1.
                            If lColFirstnames <> -1 OrElse lColInitials <> -1 Then
                                'male/female processing
                                If lColFirstnames <> -1 Then lColFirstOrInitial = lColFirstnames
                                If lColInitials <> -1 Then lColFirstOrInitial = lColInitials

                                ' lCounter counts keys actually added, not rows scanned. The batch
                                ' also ends at the requested row total, a stop request, the last
                                ' sheet row, or when it reaches MpsCredits + MpsBalance.
                                While lCounter < nAddressesPerCheck AndAlso nCountChecked < lRowsToCheck AndAlso Not (blStopChecking) AndAlso lSheetRow <= lLastRow AndAlso lCounter < (MpsCredits + MpsBalance)

                                    ' CheckApp returning True abandons the run without the summary
                                    ' message.
                                    If CheckApp(oApp) Then GoTo endMpsCheck
                                    'make sure some values are in the Address and PostCode cells
                                    If Not IsNothing(CellValue(lSheetRow, lColName)) AndAlso Not IsNothing(CellValue(lSheetRow, nCol)) AndAlso Not IsNothing(CellValue(lSheetRow, lColPostcode)) Then

                                        ColAddressText = Cleantext(CellValue(lSheetRow, nCol))
                                        ColCodeText = Cleantext(CellValue(lSheetRow, lColPostcode))
                                        sCompanyName = Cleantext(CellValue(lSheetRow, lColName))

                                        ' From an initials column only the first character is
                                        ' sent, so "JS" becomes "J". A first-name column is sent
                                        ' whole.
                                        If lColInitials <> -1 Then
                                            sGenderLetter = Mid(Cleantext(CellValue(lSheetRow, lColFirstOrInitial)), 1, 1)
                                        Else
                                            sGenderLetter = Cleantext(CellValue(lSheetRow, lColFirstOrInitial))
                                        End If

                                        ' Rows whose cleaned address or postcode is empty are
                                        ' counted as checked but not sent. Rows whose cells read
                                        ' as Nothing are neither counted nor sent, yet lSheetRow
                                        ' still advances past them.
                                        If Len(ColAddressText) Then
                                            If Len(ColCodeText) Then
                                                ' The key is company, address and postcode joined
                                                ' with no separator and uppercased; "Acme", "1 High
                                                ' St" and "AB1 2CD" give "ACME1 HIGH STAB1 2CD,".
                                                ' The key, row and gender lists grow in step, so
                                                ' index k matches across them later.
                                                sKeys = sKeys & UCase(sCompanyName & ColAddressText & ColCodeText) & ","  ' names
                                                sRowList = sRowList & lSheetRow.ToString & ","
                                                FirstNamesGenderList = FirstNamesGenderList & sGenderLetter & ","
                                                If chkProgression.Checked Then
                                                    ' Colour index 8 marks the cells of each queued row
                                                    ' so progress is visible in the sheet.
                                                    ColorIndexCell(lSheetRow, lColFirstOrInitial, 8)
                                                    ColorIndexCell(lSheetRow, lColName, 8)
                                                    ColorIndexCell(lSheetRow, nCol, 8)
                                                    ColorIndexCell(lSheetRow, lColPostcode, 8)
                                                End If
                                                lCounter += 1
                                            End If
                                        End If
                                        nCountChecked += 1  'counter of how many addresse checked
                                    End If
                                    lSheetRow += 1
                                End While

                                'create lists for firstnames and inintials
                                If lColFirstnames <> -1 Then sFirstnames = FirstNamesGenderList
                                ' The same gender list feeds whichever column is mapped. If both
                                ' are mapped, both parameters receive the initials list.
                                If lColInitials <> -1 Then sInitial = FirstNamesGenderList

                            Else
                                'no male/female processing

                                While lCounter < nAddressesPerCheck AndAlso nCountChecked < lRowsToCheck AndAlso Not (blStopChecking) AndAlso lSheetRow <= lLastRow AndAlso lCounter < (MpsCredits + MpsBalance)

                                    If CheckApp(oApp) Then GoTo endMpsCheck
                                    ' Here the company name is optional: an unmapped name column
                                    ' still lets the row through.
                                    If lColName = -1 OrElse Not IsNothing(CellValue(lSheetRow, lColName)) Then
                                        If Not IsNothing(CellValue(lSheetRow, nCol)) AndAlso Not IsNothing(CellValue(lSheetRow, lColPostcode)) Then
                                            ' Clearing the name stops a previous row's name from
                                            ' entering this key when no name column is mapped.
                                            sCompanyName = Nothing
                                            ColAddressText = Cleantext(CellValue(lSheetRow, nCol))
                                            ColCodeText = Cleantext(CellValue(lSheetRow, lColPostcode))
                                            If Not lColName = -1 Then
                                                sCompanyName = Cleantext(CellValue(lSheetRow, lColName))
                                            End If

                                            If Len(ColAddressText) Then
                                                If Len(ColCodeText) Then
                                                    sKeys = sKeys & UCase(sCompanyName & ColAddressText & ColCodeText) & ","  ' names
                                                    sRowList = sRowList & lSheetRow.ToString & ","
                                                    If chkProgression.Checked Then
                                                        If Not lColName = -1 Then ColorIndexCell(lSheetRow, lColName, 8)
                                                        ColorIndexCell(lSheetRow, nCol, 8)
                                                        ColorIndexCell(lSheetRow, lColPostcode, 8)
                                                    End If
                                                    lCounter += 1
                                                End If
                                            End If
                                            nCountChecked += 1
                                        End If
                                    End If
                                    lSheetRow += 1
                                End While
                            End If
                            ' Between batches, this gives a STOP click the chance to set
                            ' blStopChecking before the next request.
                            Application.DoEvents()

                            ' Only sends when at least one key was collected. The trailing commas
                            ' are stripped, so "A,B," becomes "A,B".
                            If Len(sKeys) Then
                                sKeys = Mid(sKeys, 1, Len(sKeys) - 1)
                                sRowList = Mid(sRowList, 1, Len(sRowList) - 1)

                                ' In the no-gender branch, sFirstnames and sInitial are still
                                ' Nothing here.
                                sResponse = CheckAddressBatch(sKeys, sFirstnames, sInitial)
                                ' "ERROR" before the first '#' ends the whole run, and the rows of
                                ' this batch are left unmarked.
                                If Split(sResponse, "#")(0) = "ERROR" Then
                                    blStopChecking = True
                                Else

                                    ' process response following the request

                                    arrKeys = Split(sKeys, ",")
                                    ' arrRows(k) is the sheet row of arrKeys(k), because both
                                    ' lists were built in the same order.
                                    arrRows = Split(sRowList, ",")
                                    ' new processing of return in the form count#range#Branch

                                    arrResponse = Split(sResponse, "#")
                                    ' process
                                    If UBound(arrResponse) >= 0 Then
                                        ' Only the registered part before '#' is used for
                                        ' matching; the part after '#' is not read here.
                                        sResponse = arrResponse(0)
                                        ' Clears any error left from the split so later Err checks
                                        ' are not triggered by it.
                                        If Err.Number Then Err.Clear()
                                    End If

                                    'do not process if Response is empty
                                    If Len(sResponse) = 0 Then sResponse = ","

                                    ' process response
                                    arrMatched = Split(UCase(sResponse), ",")

                                    'initials processing
                                    FirstNamesList = Split(sFirstnames, ",")
                                    ' The gender lists share the key order, so FirstNamesList(k)
                                    ' and InitialsList(k) belong to arrKeys(k).
                                    InitialsList = Split(sInitial, ",")

                                    Dim lPosition As Long
                                    ' These flags guard the index lookups below, so an empty list
                                    ' is never indexed.
                                    Dim blHasFirsnames As Boolean = Len(sFirstnames) <> 0
                                    Dim blHasInitials As Boolean = Len(sInitial) <> 0
                                    Dim sCurrentInitial As String = Nothing
                                    Dim sCurrentFirstname As String = Nothing

                                    ' A key whose position in the matched list is zero or more
                                    ' counts as registered. Every sent row is written either way,
                                    ' so earlier marks on rows that no longer match are cleared.
                                    For k = 0 To UBound(arrKeys)

                                        If blHasFirsnames Then sCurrentFirstname = FirstNamesList(k)
                                        If blHasInitials Then sCurrentInitial = InitialsList(k)

                                        'checking by initials...
                                        lPosition = LocationInArrayFirstnames(arrKeys(k), arrMatched, sCurrentInitial, sCurrentFirstname)

                                        ' Flagged rows add to nCountFlagged, which feeds the
                                        ' progress text and the final message.
                                        If lPosition >= 0 Then
                                            ' flag if registered
                                            FlagMPSCell(oApp, lColInitials, lColFirstnames, lColName, lColTitle, _
                                                       nCol, lColPostcode, arrRows(k), True, sFlagText)
                                            nCountFlagged += 1   'counter of flagged addresses
                                        Else
                                            ' Unflag if not registered
                                            FlagMPSCell(oApp, lColInitials, lColFirstnames, lColName, lColTitle, _
                                                        nCol, lColPostcode, arrRows(k), False, sFlagText)
                                        End If
                                    Next

                                    If chkProgression.Checked Then
                                        ' lSheetRow already points past the batch, so the
                                        ' selection moves to the next row to be scanned.
                                        SelectCell(lSheetRow, nCol)
                                    End If
                                End If

                            ElseIf lCounter >= (MpsCredits + MpsBalance) Then
                                ' This is reached only when no key was collected, so lCounter is
                                ' 0. It therefore stops the run when MpsCredits + MpsBalance is
                                ' zero or less.
                                blStopChecking = True
                            End If
                            ' Shows rows checked and rows flagged, for example "120 / 7 MPS".
                            txtMPSChecked.Text = nCountChecked & " / " & nCountFlagged & " " & sFlagText
                            Application.DoEvents()
                        End While

                        ' With nCountFlagged = 1 and nCountChecked = 1, the message reads "1
                        ' address has been flagged as MPS among 1 row."
                        If nCountChecked > 0 Then
                            If nCountFlagged = 0 Then
                                MsgBox("No " & sFlagText & " addresses have been found among " & nCountChecked & " rows.")
                            Else
                                MsgBox(nCountFlagged.ToString & " address" & IIf(nCountFlagged > 1, "es have", " has") & _
                                       " been flagged as " & sFlagText & " among " & nCountChecked.ToString & " row" & IIf(nCountChecked > 1, "s", "") & ".")
                            End If
                        End If

                        ' display last processed row
                        txtRowStart.Text = lSheetRow.ToString

                        ' release buttons
                        TxtCheckNumber.Enabled = True

                        ' release memory
                        arrRows = Nothing
                        ' The batch lists are dropped after the run; txtRowStart above already
                        ' holds the next row, so another START continues from there.
                        arrMatched = Nothing
                        arrKeys = Nothing
                        sFirstnames = Nothing
                        sInitial = Nothing
                        sRowList = Nothing

                    End If
                    ' After a run, this selects the row where scanning stopped.
                    SelectCell(lSheetRow, nCol)

                End If

            End If

            'check and restart if credits are set
            If MpsCredits + MpsBalance <= 0 Then
                ' Also runs after the mapping question is declined, so low credits are reported
                ' even when no check ran.
                LowCredits(False)
            End If

        End If

' Reached by fall-through on every path and by the GoTo when CheckApp fails; it restores the
' button and unlocks the form.
endMpsCheck:
        btnMPSCheck.Text = "START »"
        btnMPSCheck.BackColor = Color.Gainsboro
        LockScreen(False)
        tabTPS.Enabled = True

    End Sub


    ''' <summary>
    ''' sCol may be a number or a column letter. "3" is converted through NumberToLetter, while "C"
    ''' is used as given. Any failure leaves the cell unchanged without notice.
    ''' </summary>
    Private Sub SetCellValue(ByVal lRow As Long, ByVal sCol As String, ByVal sValue As String)

        Try
            Dim lCol As Long

            If Long.TryParse(sCol, lCol) Then
                sCol = NumberToLetter(lCol)
            End If
            oApp.Cells.Item(lRow.ToString, sCol).Value = sValue
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Callers treat Nothing as an empty or unreadable cell; any exception from the sheet gives
    ''' Nothing.
    ''' </summary>
    Private Function CellValue(ByVal lRow As Long, ByVal lCol As Long) As String
        Try
            CellValue = oApp.Cells.Item(lRow.ToString, NumberToLetter(lCol)).value
        Catch ex As Exception
            CellValue = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Unlike CellValue and SelectCell, the numeric column is passed to Cells.Item without
    ''' NumberToLetter. Failures are only written to the console.
    ''' </summary>
    Private Sub ColorIndexCell(ByVal lRow As Long, ByVal lCol As Long, ByVal oColorindex As Object)
        Try
            oApp.Cells.Item(lRow.ToString, lCol).interior.colorindex = oColorindex
        Catch ex As Exception
            Console.Write(Err.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Sets an RGB colour value instead of a palette index; failures go to the console as in
    ''' ColorIndexCell.
    ''' </summary>
    Private Sub ColorCell(ByVal lRow As Long, ByVal lCol As Long, ByVal oColor As Object)
        Try
            oApp.Cells.Item(lRow.ToString, lCol).interior.color = oColor
        Catch ex As Exception
            Console.Write(Err.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are ignored, so an invalid row or column simply leaves the selection unchanged.
    ''' </summary>
    Private Sub SelectCell(ByVal lRow As Long, ByVal lCol As Long)
        Try
            oApp.Cells.Item(lRow.ToString, NumberToLetter(lCol)).select()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends user, password, keys, a Yes/No flag, first names and initials as one
    ''' semicolon-separated string. The flag is Yes when the company-name column is mapped. 30000 is
    ''' passed as SendData's last argument.
    ''' </summary>
    Private Function CheckAddressBatch(ByVal IndexList As String, ByVal sFirstnameList As String, ByVal sInitialList As String) As String

        Try
            Dim sError As String
            Dim lErrNo As Long
            Dim xmlDoc As Xml.XmlDocument

            If Len(txtColName.Text) = 0 Then
                xmlDoc = SendData(sXMLUrl, "MPSCheckBatch", User & ";" & Password & ";" & IndexList & ";No;" & sFirstnameList & ";" & sInitialList, 30000)
            Else
                'this flag is used for the logic when searching data
                xmlDoc = SendData(sXMLUrl, "MPSCheckBatch", User & ";" & Password & ";" & IndexList & ";Yes;" & sFirstnameList & ";" & sInitialList, 30000)
            End If

            'expecting like:['9911 0003:00:00 01/10/20072548:30 09/11/20079910:04 22/10/20078:00:00 01/10/2007']~['']
            MPSRegistered = Nothing
            ' The shared result fields are cleared first, so a failed response cannot reuse the
            ' previous batch's values.
            Firstnames = Nothing
            lErrNo = vbNullString
            sError = Nothing

            ' After this call, results are read from the form-level fields ErrorDescription,
            ' ErrorCode, MPSRegistered and Firstnames.
            ProcessXmlResponse(xmlDoc)
            sError = ErrorDescription
            lErrNo = ErrorCode

            'results and info messages
            lblTPSCreditsBalance.Text = TpsBalanceDisplay
            ' Both balance labels refresh after every batch, so the credit display follows the
            ' run.
            lblMpsCreditsBalance.Text = MpsBalanceDisplay

            'NEW ERROR CHECKING
            If Len(sError) Then Log("Error " & lErrNo & vbNewLine & sError, False)

            ' Only these two messages get a dialog; the credit message is reworded to "Not enough
            ' credits" before it is shown.
            If sError = "No enough credit available" Or sError = "Invalid login details" Then
                sError = Replace(sError, "No enough credit available", "Not enough credits")
                MsgBox(sError, MsgBoxStyle.Exclamation, sAppName)
                Log("ERROR: No enough credits or invalid login details", False)
            End If

            ' If something failed, Response will not be empty
            If Len(sError) Then MPSRegistered = "ERROR"

            ' MPSRegistered is logged after any "ERROR" replacement, so failed batches appear in
            ' the log too.
            Log("TPSPHONE result: " & MPSRegistered, False)
            ' The format is "registered#firstnames". The caller splits it on '#', and "ERROR" before the
            ' '#' stops the run.
            CheckAddressBatch = MPSRegistered & "#" & Firstnames
            ' Lets the UI update after each request, including a STOP click.
            Application.DoEvents()


        Catch ex As Exception

            ' Any exception logs the details and returns "ERROR", which makes the caller stop the
            ' run.
            Log("Unexpected Error: " & Err.Number.ToString & " -- " & Err.Description & vbNewLine & _
                ex.ToString, False)
            MsgBox(CStr(Err.Number) & " - " & Err.Description & vbNewLine & "Please verify the address", _
                    MsgBoxStyle.Exclamation, sAppName)
            CheckAddressBatch = "ERROR"

        End Try

    End Function


    ''' <summary>
    ''' Writes txtFlagText into the txtTPSCol column only when both column flagging and blTPS hold.
    ''' When colouring is on, it paints columns 1 to lLastCol of the row with colorTPS or colorOK.
    ''' </summary>
    Private Sub FlagdupCell(ByRef oApp As Object, ByVal sRow As String, ByVal lLastCol As Long, ByVal blTPS As Boolean)
        ' If TPS
        If chkColumnFlag.Checked And blTPS Then
            ' Add Marker
            oApp.Cells.Item(sRow, txtTPSCol.Text).value = txtFlagText.Text
        End If

        Dim oRng As Object

        ' If Colour
        If ChkColor.Checked Then
            ' select the complete row
            Try
                ' The whole row range is built and selected before it is coloured.
                oRng = oApp.Range(oApp.Cells.Item(sRow, 1), oApp.Cells.Item(sRow, lLastCol))
                oRng.Select()
            Catch ex As Exception
            End Try

            ' Colour
            If blTPS Then
                ' Each colour's R, G and B parts are combined with RGB for Interior.Color.
                oRng.Interior.Color = RGB(colorTPS.R, colorTPS.G, colorTPS.B)
            Else
                oRng.Interior.Color = RGB(colorOK.R, colorOK.G, colorOK.B)
            End If

        End If

    End Sub

#End Region

End Class
