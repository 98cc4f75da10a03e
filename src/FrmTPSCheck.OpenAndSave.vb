' Loads spreadsheet or delimited data into the form, either by driving Excel through late-bound
' automation or by importing into the grid, and exports the grid back to Excel or text formats.
' OpenWithExcel attaches to a running Excel or starts one, reuses an already open workbook whose
' full path matches the chosen file, and points the shared oApp at its active sheet.
' OpenWithDesktopChecker instead switches the source to the grid and picks a reader from the file
' extension. SaveGrid offers only the Excel formats that the installed version and the grid's row
' count allow, then hands off to the matching export routine.
Imports System.IO
Imports System.Threading

Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

#Region "DECLARATIONS"

#End Region

#Region "CREATED FUNCTIONS"
    Public Sub OpenWithExcel()
        OpenFileDialog1.Filter = "Excel Document|*.xls;*.csv;*.xlsx"
        If DialogResult.Cancel = OpenFileDialog1.ShowDialog Then
            Exit Sub
        End If

        Dim oWKBs, oWKB As Object
        Dim sWKBName As String


        ' Cleared first so that the IsNothing test after the workbook loop only sees a sheet found
        ' during this call.
        oApp = Nothing

        switchSource(False)
        SetAddressOptions()

        '************************************************************
        ' Search for an opened workbook matching the dialog's filename
        ' If found then switch oApp to its activesheet
        ' Else open the dialog's file then assign it to oApp
        '************************************************************
        Try
            ' GetObject with no path attaches to an Excel instance that is already running; it
            ' throws when none is running, so CreateObject below starts a new one.
            oXL = GetObject(Nothing, "Excel.Application")
        Catch ex As Exception
            Log("Error OPENEXCEL GET APPLICATION: " & vbCrLf & ex.ToString, False)
        End Try
        If IsNothing(oXL) Then
            Try
                oXL = CreateObject("Excel.Application")
            Catch ex As Exception
                Log("Error EXCEL CREATEAPPLICATION : " & vbCrLf & ex.ToString, False)
            End Try
        End If
        Try
            If IsNothing(oXL) = False Then
                oXL.Visible = True
                ' Len returns a number, and any non-zero length counts as True, so this branch
                ' only needs some file name to be set.
                If Len(OpenFileDialog1.FileName) Then
                    oWKBs = oXL.Workbooks()
                    For Each oWKB In oWKBs
                        sWKBName = oWKB.Path
                        ' Workbook Path has no trailing backslash, so one is added before the name
                        ' to rebuild a full path comparable with the dialog's FileName. The
                        ' comparison is an exact, case-sensitive string match.
                        If Not sWKBName.EndsWith("\") Then sWKBName = sWKBName & "\"
                        sWKBName = sWKBName & oWKB.Name
                        If sWKBName = OpenFileDialog1.FileName Then
                            oApp = oWKB.ActiveSheet()
                            lblXLfilename.Text = oWKB.Name
                        End If
                    Next
                    If IsNothing(oApp) Then
                        oXL.Workbooks.Open(OpenFileDialog1.FileName)
                        oApp = oXL.ActiveSheet()
                        lblXLfilename.Text = oXL.ActiveWorkbook.Name & " [" & oApp.Name & "]"
                    End If
                    ' UsedRange covers rows from the first used cell to the last, so this count
                    ' includes any header row. It seeds the end-row fields of all three check
                    ' panels.
                    TxtCheckNumber.Text = oApp.UsedRange.Rows.Count
                    txtCheckMPS.Text = oApp.UsedRange.Rows.Count
                    txtcheckdup.Text = oApp.UsedRange.Rows.Count

                    If oXL.ActiveWorkbook.ReadOnly Then
                        MsgBox("Warning: this document is read-only." & vbCrLf & "It may already be open or is in a read-only drive", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, sAppName)
                    End If

                End If

                ' LoadHeaders is passed the box's state from before it is cleared below.
                LoadHeaders(chkHeaders.Checked)
            End If
        Catch ex As Exception
            Log("ERROR OPEN EXCEL FILE: " & vbCrLf & ex.ToString, False)
        End Try

        txtTPSCol.Text = Nothing
        txtColAddress.Text = Nothing
        txtColName.Text = Nothing
        txtColPostcode.Text = Nothing
        ' The column fields and the headers box are reset after loading, so every newly opened
        ' sheet starts with no column mapping.
        chkHeaders.Checked = False
        SetColumnFlag()

        Try
            oXL.Visible = True
            ' Throws if oXL is still Nothing; the Catch logs it and the form is still brought
            ' forward below.
            oXL.WindowState = -4137 'xlMaximized
            SetForegroundWindow(oXL.Hwnd)


        Catch ex As Exception
            Log("OPEN EXCELFILE SHOW TIP" & vbCrLf & ex.ToString, False)

        End Try

        ' Setting TopMost on and straight off raises the form above Excel without keeping it
        ' pinned on top.
        Me.TopMost = True
        Me.TopMost = False
    End Sub

    Public Sub ExitToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitToolStripMenuItem.Click


        If MsgBox("Close LanriTix?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm Closing") = MsgBoxResult.Yes Then
            Try

                ' Restores the culture saved in CThread before End stops the process; a failure
                ' here is logged, and the program closes anyway.
                Thread.CurrentThread.CurrentCulture = CThread
            Catch ex As Exception
                Log("Error restoring local settings", False)
            End Try
            Try
                End
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Adds the same column name to every column picker, so all of them share one index order for
    ''' the columns.
    ''' </summary>
    Public Sub addColumnInComboBoxes(sColName As String)
        txtColAddress.Items.Add(sColName)
        cmbTelephone.Items.Add(sColName)
        txtColPostcode.Items.Add(sColName)
        txtColName.Items.Add(sColName)
        txtColInitial.Items.Add(sColName)
        txtColFirstname.Items.Add(sColName)

        dufirst.Items.Add(sColName)
        dusecond.Items.Add(sColName)
        duthird.Items.Add(sColName)
        dufourth.Items.Add(sColName)
    End Sub

    Public Sub cleanColumnsComboboxes()

        txtColAddress.Items.Clear()
        cmbTelephone.Items.Clear()
        txtColPostcode.Items.Clear()
        txtColName.Items.Clear()
        txtColInitial.Items.Clear()
        txtColFirstname.Items.Clear()

        dufirst.Items.Clear()
        dusecond.Items.Clear()
        duthird.Items.Clear()
        dufourth.Items.Clear()

        ' After clearing, the second to fourth dedupe pickers hold "<None>" at index 0 and start
        ' disabled. Columns added later therefore sit one index higher in these three than in
        ' dufirst.
        dusecond.Enabled = False
        dusecond.Items.Add("<None>")
        duthird.Enabled = False
        duthird.Items.Add("<None>")
        dufourth.Enabled = False
        dufourth.Items.Add("<None>")
    End Sub

    Public Sub cmbSetSelectedIndex(ByVal iIndex As Integer)
        cmbTelephone.SelectedIndex = iIndex
    End Sub

    ''' <summary>
    ''' Returns the text after the last dot, e.g. "a.b.csv" gives "csv". A name with no dot comes
    ''' back whole, so the comparisons in SaveGrid then treat it as lacking the extension.
    ''' </summary>
    Public Function getFileExtension(ByVal sFileName As String) As String
        Dim sSplitString() As String
        sSplitString = Split(sFileName, ".")
        getFileExtension = sSplitString(UBound(sSplitString))
    End Function
    ''' <summary>
    ''' Replaces the file name's extension, or adds one where it has none. For example, "list.csv"
    ''' with "xlsx" gives "list.xlsx".
    ''' </summary>
    Public Function switchFileExtensionTo(ByVal sFileName As String, ByVal sExtension As String) As String

        switchFileExtensionTo = IO.Path.ChangeExtension(sFileName, sExtension)

    End Function
#End Region

#Region "MENU AUTOGENERATED FUNCTIONS"
    ''' <summary>
    ''' Numbering starts at 1, so an Integer left at its default of 0 matches no member.
    ''' </summary>
    Enum Directions
        Up = 1
        Down = 2
        Left = 3
        Right = 4
    End Enum

    Public Sub ChangeCellColoursToolStripMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles changeCellColoursToolStripMenuItem.Click
        If IsNothing(dataGridView.CurrentCell) = False Then
            ' Color.Empty means the cell has no style colour of its own, so the dialog opens on
            ' white instead.
            If dataGridView.CurrentCell.Style.BackColor = Color.Empty Then
                ColorDialog1.Color = Color.White
            Else
                ColorDialog1.Color = dataGridView.CurrentCell.Style.BackColor
            End If
        End If
        ' Cancel leaves the cells as they are.
        If ColorDialog1.ShowDialog() = DialogResult.OK AndAlso IsNothing(dataGridView.SelectedCells) = False Then
            For Each dgCell As DataGridViewCell In dataGridView.SelectedCells
                dgCell.Style.BackColor = ColorDialog1.Color
            Next
        End If

    End Sub

    Public Sub FrmTPSCheckLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Keeps a reference to the form's grid in dgClean; DataGridView is a reference type, so
        ' both names point at the same control.
        dgClean = dataGridView

    End Sub

    Private Sub importIntoDatagridToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles importIntoDatagridToolStripMenuItem.Click
        OpenWithDesktopChecker()
    End Sub

    Private Sub OpenWithDesktopChecker()

        ' Only asks for confirmation when the grid is already the data source; a first import goes
        ' straight to the file dialog.
        If blSourceIsDGW AndAlso MsgBoxResult.No = MsgBox("You are about to import a new file. It will delete the current Grid. Are you sure you want to import a new file ?", MsgBoxStyle.YesNo, "Importing a new file") Then
            Exit Sub
        End If

        OpenFileDialog1.Filter = "Data document|*.*"
        If OpenFileDialog1.ShowDialog = DialogResult.Cancel Then
            Exit Sub
        End If
        ' The export controls are hidden only once the import goes ahead, so a declined or
        ' cancelled import leaves them with the grid that is still loaded.
        btnSaveGrid.Visible = False
        ExportDataGridToolStripMenuItem.Visible = False
        lblXLfilename.Text = OpenFileDialog1.FileName

        switchSource(True)
        SetAddressOptions()
        ' Resets the row offset before a new file is read into the grid.
        iRowIndexGap = 0

        ' The extension is lowercased, so ".XLSX" and ".xlsx" both go to the Excel reader.
        Select Case LCase(IO.Path.GetExtension(lblXLfilename.Text))
            Case ".xls", ".xlsx"

                openExcelFile()
            Case ".csv"
                sSplit = ","
                sDelimiter = ""
                openOtherFile()
            Case Else
                ' Offers the previous split character as the default. An empty answer sets the
                ' split back to a comma and skips openOtherFile, so no file is read; the flags and
                ' export controls below still run.
                sSplit = InputBox("You chose to import a non-Excel file. Please type the character splitting 2 cells ("","" for CSV files)", "Type the split character", sSplit)
                If sSplit = "" Then
                    sSplit = ","
                Else
                    sDelimiter = InputBox("Please type the character delimiting the content of a cell if existing (leave blank if none)", "Type the delimiting character", sDelimiter)
                    openOtherFile()
                End If
        End Select

        checkColFlag()

        btnSaveGrid.Visible = True
        ExportDataGridToolStripMenuItem.Visible = True

    End Sub

    Private Sub ExportDataGridToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportDataGridToolStripMenuItem.Click
        SaveGrid()
    End Sub

    Private Sub SaveGrid()

        If Not blSourceIsDGW Then
            MsgBox("No data to export!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "No data to export")
            Exit Sub
        End If

        Dim iFFindex As Integer = 0
        Dim iRowCount As Integer = dataGridView.Rows.Count

        ' Suggests "TPS_" plus the loaded file's name, e.g. "TPS_list.csv".
        saveFD.FileName = ("TPS_" & getFileNameByPath(lblXLfilename.Text))

        ' Holds each filter's Excel file-format code, indexed from 1 to match the dialog's 1-based
        ' FilterIndex; the CSV and Other entries get -1. iFFindex counts how many of the three
        ' Excel filters were left out, so the preselected index can move down by that many.
        Dim iFilterIndex(5) As Integer
        Dim iFiltersExist As Integer = 1
        Dim sFilterString As String = ""

        Try

            If iExcelVersion >= 5 Then ' *.XLS / MS Excel 5.0 Workbook	(.xls) - 39

                ' Each row limit is one above that format's sheet row count (16384, 65536,
                ' 1048576).
                If iRowCount <= 16385 Then
                    sFilterString = "Excel5 (*.xls)|*.xls|"
                    iFilterIndex(iFiltersExist) = 39
                    iFiltersExist += 1
                Else
                    iFFindex += 1
                End If

                If iExcelVersion >= 8 Then ' *.XLS / MS Excel 97-2003 Workbook (.xls) - 56

                    If iRowCount <= 65537 Then
                        sFilterString += "Excel 97-2003 (*.xls)|*.xls|"
                        iFilterIndex(iFiltersExist) = 56
                        iFiltersExist += 1
                    Else
                        iFFindex += 1
                    End If

                    If iExcelVersion >= 12 Then ' *.XLSX / MS Excel 2007 Workbook (.xlsx)	- 51
                        If iRowCount <= 1048577 Then
                            sFilterString += "Excel 2007 (*.xlsx)|*.xlsx|"
                            iFilterIndex(iFiltersExist) = 51
                            iFiltersExist += 1
                        Else
                            iFFindex += 1
                        End If
                    Else
                        ' Without 2007 support, the .xlsx filter is missing, which shifts the
                        ' later filters up by one.
                        iFFindex += 1
                    End If
                Else
                    iFFindex += 2
                End If
            Else
                iFFindex += 3
            End If

            iFilterIndex(iFiltersExist) = -1
            iFilterIndex(iFiltersExist + 1) = -1

            saveFD.Filter = sFilterString & "CSV|*.csv|Other (*.txt)|*.txt"

            Select Case IO.Path.GetExtension(lblXLfilename.Text)
                Case ".xlsx"
                    ' Worked example: with iExcelVersion 8 and 100 rows, iFFindex is 1 and the
                    ' filters are Excel5, 97-2003, CSV and Other. An .xlsx source then gets Max(1,
                    ' 2) = 2, which preselects 97-2003, and a .csv source gets 3, which is CSV.
                    ' Max keeps the index at 1 or higher when every Excel filter is missing.
                    saveFD.FilterIndex = Max(1, 3 - iFFindex)
                Case ".xls"
                    saveFD.FilterIndex = Max(1, 2 - iFFindex)
                Case ".csv"
                    saveFD.FilterIndex = 4 - iFFindex
                Case Else
                    saveFD.FilterIndex = 5 - iFFindex
            End Select


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If DialogResult.Cancel = saveFD.ShowDialog Then Exit Sub

        ' The code stored for the chosen filter decides the writer; -1 from CSV or Other falls to
        ' Case Else.
        Select Case iFilterIndex(saveFD.FilterIndex)

            Case 39
                ' The comparison is case-sensitive, so "OUT.XLS" is renamed to "OUT.xls"; a name
                ' with no extension gets one added.
                If getFileExtension(saveFD.FileName) <> "xls" Then
                    saveFD.FileName = switchFileExtensionTo(saveFD.FileName, "xls")
                End If
                exportExcelFile(saveFD.FileName, chkHeaders.Checked, 39)
            Case 56
                If getFileExtension(saveFD.FileName) <> "xls" Then
                    saveFD.FileName = switchFileExtensionTo(saveFD.FileName, "xls")
                End If
                exportExcelFile(saveFD.FileName, chkHeaders.Checked, 56)
            Case 51
                If getFileExtension(saveFD.FileName) <> "xlsx" Then
                    saveFD.FileName = switchFileExtensionTo(saveFD.FileName, "xlsx")
                End If
                exportExcelFile(saveFD.FileName, chkHeaders.Checked, 51)
            Case Else
                ' Both the CSV and Other choices end up here and are written comma-separated, with
                ' double quotes as the cell delimiter, whatever extension was typed.
                If MsgBoxResult.No = MsgBox("By choosing this file type, your file will not have any coloured cells when you open it. Do you want to continue?", MsgBoxStyle.YesNo, "No colour support in the file type specified") Then
                    Exit Sub
                Else
                    MsgBox("Saving in CSV file format", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, sAppName)
                    sSplit = ","
                    sDelimiter = """"
                    exportOtherFile(saveFD.FileName, chkHeaders.Checked, sSplit, sDelimiter)
                End If
        End Select

    End Sub

    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        ' Opens the data-source menu at the button's top-left corner.
        MenuOpenData.Show(btnOpenFile, New System.Drawing.Point(0, 0))
    End Sub

    Private Sub chkTPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTPS.CheckedChanged
        ' SaveSetting stores the value in the per-user Visual Basic settings area of the registry,
        ' under "DesktopChecker\Preferences".
        SaveSetting("DesktopChecker", "Preferences", "chkTPS", chkTPS.Checked.ToString)

    End Sub

    Private Sub chkCTPS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCTPS.CheckedChanged
        SaveSetting("DesktopChecker", "Preferences", "chkCTPS", chkCTPS.Checked.ToString)

    End Sub

    ''' <summary>
    ''' Handles Click, not CheckedChanged, so only a user click updates the flag text; setting
    ''' Checked from code changes the box but leaves txtFlagText as it was.
    ''' </summary>
    Private Sub chkAutoFlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoFlag.Click

        If chkAutoFlag.Checked Then
            ' In auto mode the flag text is fixed and cannot be edited; turning auto mode off
            ' restores an editable "TPS".
            txtFlagText.Text = "TPS/CTPS/BOTH"
            txtFlagText.Enabled = False
        Else
            txtFlagText.Text = "TPS"
            txtFlagText.Enabled = True
        End If

    End Sub

    Private Sub chkAutoFlag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoFlag.CheckedChanged
        Try
            ' Any error while saving the preference is swallowed, so the box's state still
            ' changes.
            SaveSetting("DesktopChecker", "Preferences", "AutoFlag", chkAutoFlag.Checked.ToString)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSaveGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveGrid.Click
        SaveGrid()
    End Sub

    Private Sub btnLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLink.Click
        LinkActiveSheet()

    End Sub

    Private Sub OpenFileWithExcelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenFileWithExcelToolStripMenuItem.Click
        OpenWithExcel()
    End Sub

    Private Sub OpenFileWithDesktopCheckerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenFileWithDesktopCheckerToolStripMenuItem.Click
        OpenWithDesktopChecker()

    End Sub

    Private Sub panelBatchTPS_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelBatchTPS.Paint

    End Sub

    Private Sub OpenActiveSheetInExcelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenActiveSheetInExcelToolStripMenuItem.Click

        LinkActiveSheet()

    End Sub

    Private Sub lblMpsCreditsBalance_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblMpsCreditsBalance.Click
        Try
            ' Opens the address held in the variable with the system's default handler; any
            ' failure to launch is ignored.
            System.Diagnostics.Process.Start(sMpsCreditsUrl)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblTPSCreditsBalance_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblTPSCreditsBalance.Click
        Try
            System.Diagnostics.Process.Start(sTpsCreditsUrl)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if it is attached to an event elsewhere.
    ''' </summary>
    Private Sub Label29_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            System.Diagnostics.Process.Start("https://www.vendor.example")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' These handlers are bound to control events but have empty bodies, so those events do nothing
    ''' here.
    ''' </summary>
    Private Sub dufourth_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dufourth.SelectedIndexChanged

    End Sub

    Private Sub txtrowstartdup_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtrowstartdup.TextChanged

    End Sub

    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click

    End Sub

    Private Sub TxtPhoneNumber_TextChanged(sender As Object, e As EventArgs) Handles TxtPhoneNumber.TextChanged

    End Sub

    Private Sub LblResult_Click(sender As Object, e As EventArgs) Handles LblResult.Click

    End Sub

    Private Sub PanelDedupe_Paint(sender As Object, e As PaintEventArgs) Handles PanelDedupe.Paint

    End Sub
#End Region

End Class
