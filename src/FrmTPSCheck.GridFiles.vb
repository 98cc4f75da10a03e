' Loads a spreadsheet or delimited text file into the form's grid and writes the grid back out,
' with helpers for column letters, file names and colour numbers. The import menu handler picks a
' path by extension. openExcelFile hands over to importExcel, which reads over OLE DB, while
' openOtherFile reads lines and cuts each one with SplitRowOther. Both paths first empty the grid
' through resetDataGridView, add a "RowIndex" column for row numbers and put an empty combo box
' entry before one entry per data column. The split and delimiter characters are form-level fields
' shared by the import prompts, the text reader and the export handler. Export offers Excel
' formats that depend on iExcelVersion and the row count, and otherwise writes CSV.
Option Explicit On

Imports System.Data.OleDb

Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties the grid down to no rows and no columns so an import can rebuild the column layout,
    ''' clears the column combo boxes so they stay aligned with the grid, and docks the grid to fill
    ''' the form.
    ''' </summary>
    Sub resetDataGridView()
        dataGridView.Rows.Clear()
        ' Columns are removed one at a time from the front until none remain.
        While dataGridView.Columns.Count > 0
            dataGridView.Columns.RemoveAt(0)
        End While
        System.GC.Collect()
        cleanColumnsComboboxes()
        dataGridView.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Turns a 1-based column number into spreadsheet letters by recursion: 1 to 26 give A to Z,
    ''' and 0 gives "Z", which serves as the last letter whenever the number is a multiple of 26.
    ''' Above 26 the prefix is the number divided by 26, lowered by one on exact multiples so the
    ''' "Z" suffix is not counted twice. Example: 28 gives prefix 1 ("A") and suffix 2 ("B"), so
    ''' "AB"; 52 gives prefix 2 - 1 = 1 ("A") and suffix 0 ("Z"), so "AZ".
    ''' </summary>
    Public Function getColStringByNumber(ByVal iCol As Integer) As String
        If iCol <= 26 Then
            If iCol = 0 Then
                getColStringByNumber = "Z"
            Else
                getColStringByNumber = Chr(64 + iCol)
            End If
        Else
            Dim iCnt As Integer
            If iCol Mod 26 = 0 Then
                iCnt = CInt(Math.Floor(iCol / 26) - 1)
            Else
                iCnt = CInt(Math.Floor(iCol / 26))
            End If
            ' Deeper numbers recurse on the prefix as well: 703 gives prefix 27, which itself
            ' becomes "AA", and suffix 703 Mod 26 = 1 ("A"), so "AAA".
            getColStringByNumber = getColStringByNumber(iCnt) & getColStringByNumber(iCol Mod 26)
        End If
    End Function

    ''' <summary>
    ''' Keeps only the text after the last backslash by repeatedly cutting everything up to and
    ''' including the first one, so "C:\data\in.csv" becomes "data\in.csv" and then "in.csv". A path
    ''' with no backslash, or an empty one, comes back unchanged, and forward slashes are not
    ''' treated as separators.
    ''' </summary>
    Public Function getFileNameByPath(ByVal WithPath As String) As String
        getFileNameByPath = WithPath
        Do While InStr(getFileNameByPath, "\") <> 0
            Dim iLen As Integer = Len(getFileNameByPath)
            Dim pos As Integer = InStr(getFileNameByPath, "\")
            getFileNameByPath = Strings.Right(getFileNameByPath, iLen - pos)
        Loop
    End Function

    Public Function ColorToBGR(ByVal MyColor As Color) As Integer
        Dim R As Integer
        Dim G As Integer
        Dim B As Integer
        Dim sCol As String

        ' Masking with &HFFFFFF drops the alpha byte of the ARGB value, and Hex drops leading
        ' zeros, so the loop pads back to six digits; the digits then read as red, green, blue
        ' pairs.
        sCol = Hex(MyColor.ToArgb() And &HFFFFFF)
        Do While Len(sCol) <> 6
            sCol = "0" & sCol
        Loop
        R = Val("&H" + Strings.Left(sCol, 2))
        G = Val("&H" + Mid(sCol, 3, 2))
        B = Val("&H" + Strings.Right(sCol, 2))

        ' Red goes to the lowest byte and blue to the highest. Example: Color.Orange is FFA500, so
        ' R = 255, G = 165, B = 0 and the result is 255 + 256 * 165 = 42495.
        ColorToBGR = R + 256 * G + 65536 * B
        Log("BGR " & MyColor.ToString() & "(" & R & "," & G & "," & B & ") => " & ColorToBGR, False)
    End Function

    ''' <summary>
    ''' Extracts the same red, green and blue bytes as ColorToBGR and packs them with the Visual
    ''' Basic RGB function, which also places red in the lowest byte and blue in the highest.
    ''' </summary>
    Public Function ColorToRGB(ByVal MyColor As Color) As Integer
        Dim R As Integer
        Dim G As Integer
        Dim B As Integer
        Dim sCol As String

        sCol = Hex(MyColor.ToArgb() And &HFFFFFF)
        Do While Len(sCol) <> 6
            sCol = "0" & sCol
        Loop
        R = Val("&H" + Strings.Left(sCol, 2))
        G = Val("&H" + Mid(sCol, 3, 2))
        B = Val("&H" + Strings.Right(sCol, 2))

        Log("RGB " & MyColor.ToString() & " => " & RGB(R, G, B), False)
        ColorToRGB = RGB(R, G, B)
    End Function

    ''' <summary>
    ''' Asks before replacing a grid that is already the source, then reads the chosen file into the
    ''' grid. The lower-cased extension selects the Excel path or the text path, and unknown
    ''' extensions first prompt for the split and delimiter characters.
    ''' </summary>
    Public Sub ImportIntoDatagridToolStripMenuItemClick(sender As Object, e As EventArgs)
        If blSourceIsDGW Then
            If MsgBoxResult.No = MsgBox("You are about to import a new file. It will delete the current Grid. Are you sure you want to import a new file ?", MsgBoxStyle.YesNo, "Importing a new file") Then Exit Sub
        End If

        OpenFileDialog1.Filter = "Data document|*.*"
        Dim dr As DialogResult = OpenFileDialog1.ShowDialog()
        If dr = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        lblXLfilename.Text = OpenFileDialog1.FileName
        ' The source switch and address options change before the file is read, so they take
        ' effect even when the import fails.
        switchSource(True)
        SetAddressOptions()

        iRowIndexGap = 0
        Dim sFileExtension As String = System.IO.Path.GetExtension(lblXLfilename.Text)
        Select Case LCase(sFileExtension)
            Case ".xls", ".xlsx"
                openExcelFile()

            Case ".csv"
                ' CSV is split on commas with no delimiter around cells; quoted values containing
                ' commas are still rejoined by SplitRowOther.
                sSplit = ","
                sDelimiter = ""

                openOtherFile()

            Case Else
                ' The prompt offers the current sSplit as its default, so it shows the last value
                ' typed or the one set by an export. InputBox also returns an empty string on
                ' Cancel.
                sSplit = InputBox("You chose to import a non-Excel file. Please type the character splitting 2 cells ("","" for CSV files)", "Type the split character", sSplit)
                ' In this branch an empty answer only sets the comma; openOtherFile is not called,
                ' so the grid is not reloaded.
                If sSplit = "" Then
                    sSplit = "," ' if you clicked on OK with no text, set value as ,
                Else
                    sDelimiter = InputBox("Please type the character delimiting the content of a cell if existing (leave blank if none)", "Type the delimiting character", sDelimiter)

                    openOtherFile()
                End If
        End Select
        ' checkColFlag runs after every branch, including when no file was read.
        checkColFlag()

    End Sub

    ''' <summary>
    ''' Builds the Save dialog filter from the Excel formats that iExcelVersion and the grid's row
    ''' count allow, then writes the grid through exportExcelFile or as comma-split text.
    ''' </summary>
    Public Sub ExportDataGridToolStripMenuItemClick(sender As Object, e As EventArgs)
        Dim iNbNotAvailableFormats As Integer

        If blSourceIsDGW = False Then
            MsgBox("No grid to export!", MsgBoxStyle.Exclamation, "No grid to export")
            Exit Sub
        End If

        Dim rowCount As Integer = dataGridView.Rows.Count
        iNbNotAvailableFormats = 0
        saveFD.FileName = getFileNameByPath(lblXLfilename.Text)

        ' filterindexes maps the dialog's 1-based FilterIndex to a format code. The first
        ' positions hold the codes of the Excel entries actually offered, and the two positions
        ' after them hold -1 for the CSV and Other entries. Index 0 is never used, and six slots
        ' cover the longest case of three Excel entries plus two.
        Dim filterindexes(5) As Integer
        Dim indexnext As Integer = 1

        Dim sFilter As String = ""

        Try
            ' Each nesting level offers one Excel entry when the row count is within its
            ' threshold. Every entry left out, whether for the version or the row count, adds one
            ' to iNbNotAvailableFormats, so the total equals the number of Excel entries missing.
            If iExcelVersion >= 5 Then
                If rowCount <= 16385 Then
                    sFilter &= "Excel5 (*.xls)|*.xls|"
                    filterindexes(indexnext) = 39
                    indexnext += 1
                Else
                    iNbNotAvailableFormats += 1
                End If
                If iExcelVersion >= 8 Then
                    If rowCount <= 65537 Then
                        sFilter &= "Excel 97-2003 (*.xls)|*.xls|"
                        filterindexes(indexnext) = 56
                        indexnext += 1
                    Else
                        iNbNotAvailableFormats += 1
                    End If
                    If iExcelVersion >= 12 Then
                        If rowCount <= 1048577 Then
                            sFilter &= "Excel 2007 (*.xlsx)|*.xlsx|"
                            filterindexes(indexnext) = 51
                            indexnext += 1
                        Else
                            iNbNotAvailableFormats += 1
                        End If
                    Else
                        iNbNotAvailableFormats += 1
                    End If
                Else
                    iNbNotAvailableFormats += 2
                End If
            Else
                iNbNotAvailableFormats += 3
            End If
            filterindexes(indexnext) = -1
            filterindexes(indexnext + 1) = -1

            saveFD.Filter = sFilter & "CSV|*.csv|Other (*.txt)|*.txt"
            ' The default entry follows the loaded file's extension, shifted back by the missing
            ' Excel entries, and the match is case-sensitive. Example: iExcelVersion 12 with 70000
            ' rows leaves out two entries, so ".xlsx" gets 3 - 2 = 1, the Excel 2007 entry now in
            ' first place. Max keeps the Excel cases at 1 or more.
            Select Case System.IO.Path.GetExtension(lblXLfilename.Text)
                Case ".xlsx" : saveFD.FilterIndex = CInt(Max(1, 3 - iNbNotAvailableFormats))
                Case ".xls" : saveFD.FilterIndex = CInt(Max(1, 2 - iNbNotAvailableFormats))
                Case ".csv" : saveFD.FilterIndex = 4 - iNbNotAvailableFormats
                Case Else : saveFD.FilterIndex = 5 - iNbNotAvailableFormats
            End Select
        Catch ex As Exception
            ' A failure while building the filter is only shown, and the dialog still opens.
            MsgBox(ex.ToString)
        End Try

        Dim dr As DialogResult = saveFD.ShowDialog()
        If dr = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The chosen format follows the entry's position in the filter, not the extension typed;
        ' each Excel case then forces the file name's extension to match.
        Select Case filterindexes(saveFD.FilterIndex)
            Case 39
                If "xls" <> getFileExtension(saveFD.FileName) Then
                    saveFD.FileName = switchFileExtensionTo(saveFD.FileName, "xls")
                End If
                exportExcelFile(saveFD.FileName, chkHeaders.Checked, 39)
            Case 56
                If "xls" <> getFileExtension(saveFD.FileName) Then
                    saveFD.FileName = switchFileExtensionTo(saveFD.FileName, "xls")
                End If
                exportExcelFile(saveFD.FileName, chkHeaders.Checked, 56)
            Case 51
                If "xlsx" <> getFileExtension(saveFD.FileName) Then
                    saveFD.FileName = switchFileExtensionTo(saveFD.FileName, "xlsx")
                End If
                exportExcelFile(saveFD.FileName, chkHeaders.Checked, 51)
            ' Both the CSV and "Other (*.txt)" entries land here and are written comma-split with
            ' double quotes around cells. These values overwrite the form-level sSplit and
            ' sDelimiter, so the next non-Excel import prompt offers them.
            Case Else
                If MsgBoxResult.No = MsgBox("By choosing this file type, your file will not have any coloured cells when you open it. Do you want to continue?", MsgBoxStyle.YesNo, "No colour support in the file type specified") Then Exit Sub
                MsgBox("saving in CSV file type")
                sSplit = ","
                sDelimiter = """"
                exportOtherFile(saveFD.FileName, chkHeaders.Checked, sSplit, sDelimiter)
        End Select
    End Sub

    ''' <summary>
    ''' Reads the first table listed in the workbook's OLE DB schema into a DataSet, then copies it
    ''' into the grid behind a row-number column, updating a progress window as it goes. The
    ''' parameter shadows the form's grid field, while resetDataGridView clears the field, so the
    ''' caller passes the form's own grid.
    ''' </summary>
    Public Sub importExcel(ByVal sFileExtension As String, ByVal sFileName As String, ByRef dataGridView As DataGridView)
        Dim sConnectionString As String
        Dim sTableName As String
        Dim connection As OleDbConnection
        Dim command As OleDbCommand
        Dim adapter As New OleDbDataAdapter()
        Dim source As New DataSet

        Dim fProgress As New formProgress
        fProgress.launchProgress("Importing Excel File...", "Imported!")
        resetDataGridView()

        ' sFileExtension comes without a leading dot; "xlsx" uses the ACE 12.0 provider, and
        ' anything else uses Jet 4.0 with Excel 8.0 properties.
        If LCase(sFileExtension) = "xlsx" Then
            sConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source='" & sFileName & "';Extended Properties=Excel 12.0"
        Else
            sConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sFileName & "';Extended Properties=Excel 8.0"
        End If

        Try
            ' A provider that cannot be had fails here, and is reported as a file that cannot be
            ' read.
            connection = New OleDbConnection(sConnectionString)
            ' Open connection with the database.
            connection.Open()
            ' Recevie the data schema and the first table name.
            sTableName = connection.GetSchema("Tables").Rows(0)("TABLE_NAME").ToString

            ' Dataset creation.
            command = New OleDbCommand(String.Format("SELECT * FROM [{0}]", sTableName), connection)

            ' Fill the dataset.
            adapter.SelectCommand = command
            adapter.Fill(source)

            ' Both counts are taken before the command, adapter and connection are disposed; the
            ' filled DataSet is used after that.
            Dim iColumnCount As Integer = source.Tables(0).Columns.Count
            Dim iRowCount As Integer = source.Tables(0).Rows.Count

            ' Close and free the memory.
            command.Dispose() : command = Nothing
            adapter.Dispose() : adapter = Nothing
            connection.Close()
            connection.Dispose() : connection = Nothing

            fProgress.setProgress(10, Nothing)

            Dim i As Integer = 1
            Dim iRowCnt As Integer = 1
            ' The empty combo entry stands for the "#" column, so entry n of each combo box
            ' matches grid column n.
            addColumnInComboBoxes("") ' fake empty column

            dataGridView.Columns.Add("RowIndex", "#")
            ' Display headers if checked.
            If chkHeaders.Checked = True Then

                ' With headers checked, the provider's column names become the grid headers and
                ' each column is typed as String.
                For Each column As DataColumn In source.Tables(0).Columns
                    dataGridView.Columns.Add("Column" & i, column.ColumnName)
                    dataGridView.Columns.Item("Column" & i).ValueType = GetType(String)
                    addColumnInComboBoxes(column.ColumnName)
                    i = i + 1
                Next
            Else
                For Each column As DataColumn In source.Tables(0).Columns
                    dataGridView.Columns.Add("Column" & i, "Column" & i)
                    addColumnInComboBoxes("Column" & i)
                    i = i + 1
                Next
            End If
            cmbSetSelectedIndex(0)

            ' The connection string sets no HDR option, so the provider reads the sheet's first
            ' row as column names. Without headers those names are put back as data row 1, and
            ' later rows are numbered from 2.
            If chkHeaders.Checked = False Then
                Dim strLine(iColumnCount) As String
                i = 1
                strLine(0) = CStr(iRowCnt)
                iRowCnt += 1
                For Each column As DataColumn In source.Tables(0).Columns
                    strLine(i) = column.ColumnName
                    i += 1
                Next
                dataGridView.Rows.Add(strLine)
            End If

            fProgress.setProgress(20, Nothing)

            ' Populate rows into grid
            Dim row() As Object
            ' The row has iColumnCount + 1 slots, slot 0 for the row number and one per column,
            ' and the same array is filled again for each row.
            ReDim row(iColumnCount)
            For Each raw As DataRow In source.Tables(0).Rows
                row(0) = CStr(iRowCnt)
                iRowCnt += 1
                For j As Integer = 0 To iColumnCount - 1
                    ' Concatenating with "" turns each value into text before it reaches the grid.
                    row(j + 1) = "" & raw(j)
                Next j
                dataGridView.Rows.Add(row)

                ' The counter is tested after it is raised and with exact equality, so a step
                ' shows only when the counter lands on it. Example: 8 rows with headers give marks
                ' 2, 4 and 6, reached on the first, third and fifth rows.
                If iRowCnt = Math.Floor(iRowCount / 4) Then
                    fProgress.setProgress(40, Nothing)
                ElseIf iRowCnt = Math.Floor(iRowCount / 2) Then
                    fProgress.setProgress(70, Nothing)
                ElseIf iRowCnt = Math.Floor(iRowCount * 3 / 4) Then
                    fProgress.setProgress(90, Nothing)
                End If
            Next

            ' Close and free the memory.
            source.Dispose() : source = Nothing
            fProgress.setProgress(100, Nothing)
            MsgBox("Data successfully imported!")
        Catch ex As Exception
            ' Any failure, including a provider that cannot be loaded or a schema with no tables,
            ' is shown as the full exception text.
            MsgBox(ex.ToString)
        Finally
            ' A file that could not be read leaves the grid without columns.
            If dataGridView.Columns.Count > 0 Then
                dataGridView.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
                dataGridView.Columns.Item(0).ReadOnly = True
            End If
            ' After a normal run connection is already Nothing, so this disposes only a connection
            ' left behind by a failure.
            If Not IsNothing(connection) Then connection.Dispose()
            fProgress.closeProgress()
        End Try
    End Sub

    ''' <summary>
    ''' Imports the file named in lblXLfilename when its extension is xls or xlsx, with the screen
    ''' locked. It then sets each start-row box to 1 and each count box to one less than the grid's
    ''' row count. importExcel handles its own errors, so the screen is unlocked and the boxes are
    ''' set even after a failed read.
    ''' </summary>
    Public Sub openExcelFile()
        ' Open the Excel file.
        Dim adapter As New OleDbDataAdapter()
        Dim source As New DataSet
        Dim FileExtension As String = getFileExtension(lblXLfilename.Text)
        ' The extension comparison ignores case.
        If LCase(FileExtension) = "xls" Or LCase(FileExtension) = "xlsx" Then
            LockScreen(True)
            importExcel(FileExtension, lblXLfilename.Text, dataGridView)
            txtRowStartTPS.Text = "1"
            txtRowStart.Text = "1"
            txtrowstartdup.Text = "1"
            TxtCheckNumber.Text = CStr(dataGridView.Rows.Count - 1)
            txtCheckMPS.Text = CStr(dataGridView.Rows.Count - 1)
            txtcheckdup.Text = CStr(dataGridView.Rows.Count - 1)
            LockScreen(False)

        Else
            MsgBox("The file extension is incorrect.")
        End If
    End Sub

    ''' <summary>
    ''' Reads the file named in lblXLfilename as delimited text, using the form-level sSplit and
    ''' sDelimiter. One pass counts lines for the progress steps. A second pass builds the columns
    ''' from the first line and adds one grid row per line through SplitRowOther.
    ''' </summary>
    Public Sub openOtherFile()
        Dim sLine As String
        Dim sSplitted() As String
        Dim iLine As Integer
        Dim i As Integer
        Dim dr As MsgBoxResult
        Dim iLineCount As Integer
        Dim fProgress As New formProgress
        fProgress.launchProgress("Importing file...", "Imported!")
        dr = MsgBoxResult.Yes

        If System.IO.File.Exists(lblXLfilename.Text) Then
            sSplitted = Split(lblXLfilename.Text, ".")
            ' Only the lower-case extensions "xls" and "xlsx" trigger the confirmation, and
            ' declining leaves the grid as it was.
            If sSplitted(UBound(sSplitted)) = "xls" Or sSplitted(UBound(sSplitted)) = "xlsx" Then
                dr = MsgBox("The file you are attempting to import looks like an Excel File. Are you sure you want to import it as an other file?", MsgBoxStyle.YesNo, "Confirm import")
            End If
            If dr = MsgBoxResult.Yes Then
                resetDataGridView()
                LockScreen(True)
                fProgress.setProgress(10, Nothing)
                Dim FReader As System.IO.StreamReader
                Try
                    ' count lines
                    FReader = New System.IO.StreamReader(lblXLfilename.Text)
                    Do While FReader.ReadLine() IsNot Nothing
                        iLineCount += 1
                    Loop
                    FReader.Close()
                    Log("iLineCount = " & CStr(iLineCount), False)

                    ' Files above 10000 lines get a longer-wait message in the progress window.
                    If iLineCount > 10000 Then
                        fProgress.setProgress(15, "Importing big file, please wait...")
                    Else
                        fProgress.setProgress(15, Nothing)
                    End If

                    ' open and fill datagrid view
                    fProgress.setProgress(15, Nothing)
                    FReader = New System.IO.StreamReader(lblXLfilename.Text)
                    ' -1 tells SplitRowOther to add no row number, so this first split holds only
                    ' the file's own fields, and their count fixes the number of data columns.
                    iLine = -1
                    sLine = FReader.ReadLine
                    sSplitted = SplitRowOther(sLine, iLine, sSplit, sDelimiter)

                    Dim iColumnCount As Integer = sSplitted.Length - 1

                    dataGridView.Columns.Add("RowIndex", "#")
                    addColumnInComboBoxes("") ' fake empty column

                    If chkHeaders.Checked = True Then
                        For i = 1 To sSplitted.Length
                            dataGridView.Columns.Add("Column" & CStr(i), sSplitted(i - 1))
                            addColumnInComboBoxes(sSplitted(i - 1))
                        Next
                        ' With headers, the first line is used up as column names and the counter
                        ' starts at 0, so the first data row is numbered 1.
                        iLine = 0
                    Else
                        ' Without headers, the same first line is split again with row number 1
                        ' and added as data.
                        iLine = 1
                        For i = 1 To sSplitted.Length
                            dataGridView.Columns.Add("Column" & CStr(i), "Column" & CStr(i))
                            addColumnInComboBoxes("Column" & CStr(i))
                        Next
                        dataGridView.Rows.Add(SplitRowOther(sLine, iLine, sSplit, sDelimiter))
                    End If
                    cmbSetSelectedIndex(0)

                    fProgress.setProgress(20, Nothing)
                    ' Each later line gets the next row number as its first field, which fills the
                    ' "#" column; the progress steps compare this counter with quarters of the
                    ' counted lines.
                    Do While FReader.Peek <> -1
                        iLine += 1
                        sLine = FReader.ReadLine
                        sSplitted = SplitRowOther(sLine, iLine, sSplit, sDelimiter)
                        dataGridView.Rows.Add(sSplitted)

                        If iLine = Math.Floor(iLineCount / 4) Then
                            fProgress.setProgress(40, Nothing)
                        ElseIf iLine = Math.Floor(iLineCount / 2) Then
                            fProgress.setProgress(70, Nothing)
                        ElseIf iLine = Math.Floor(iLineCount * 3 / 4) Then
                            fProgress.setProgress(90, Nothing)
                        End If
                    Loop
                    fProgress.setProgress(100, Nothing)
                    FReader.Close()
                    MsgBox("Data successfully imported!")
                    dataGridView.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
                    dataGridView.Columns.Item(0).ReadOnly = True

                    txtRowStartTPS.Text = "1"
                    txtRowStart.Text = "1"
                    txtrowstartdup.Text = "1"
                    TxtCheckNumber.Text = CStr(dataGridView.Rows.Count - 1)
                    txtCheckMPS.Text = CStr(dataGridView.Rows.Count - 1)
                    txtcheckdup.Text = CStr(dataGridView.Rows.Count - 1)

                Catch IOex As System.IO.IOException
                    Log(IOex.ToString, False)
                    MsgBox("The file cannot be open. It might be open by another software (Excel by example). Please check that this file is not open and try again.", MsgBoxStyle.Exclamation, "Error: file cannot be open")
                Catch Ex As Exception
                    MsgBox("Error: the file could not be open properly. The data in the grid might not be exact. Check the settings of the import and try again.")
                    Log(Ex.ToString, False)
                Finally
                    ' The screen is unlocked, the progress window closed and the reader closed
                    ' after both success and failure.
                    LockScreen(False)
                    fProgress.closeProgress()
                    If Not IsNothing(FReader) Then FReader.Close()
                    FReader = Nothing
                End Try
                Log("end try", False)
            End If
        Else
            MsgBox("File Does Not Exist")
        End If
    End Sub

    ''' <summary>
    ''' Cuts one text line into cells on the sequence delimiter, split, delimiter, so with a
    ''' double-quote delimiter and a comma the separator is quote-comma-quote, and the outer quotes
    ''' stay on the first and last fields. A row number other than -1 is put in front as an extra
    ''' field wrapped the same way, landing in slot 0. Example: "a","b" with row 3 becomes
    ''' "3","a","b" and ends as 3, a and b.
    ''' </summary>
    Public Function SplitRowOther(ByVal sLine As String, ByVal iRow As Integer, ByVal sSplit As String, ByVal sDelimiter As String) As String()
        Dim sSplitted() As String
        Dim i, j As Integer
        Dim sLeft, sRight As String
        Dim iLen As Integer = Len(sDelimiter)

        If iRow <> -1 Then
            sSplitted = Split(sDelimiter & CStr(iRow) & sDelimiter & sSplit & sLine, sDelimiter & sSplit & sDelimiter)
        Else
            sSplitted = Split(sLine, sDelimiter & sSplit & sDelimiter)
        End If

        ' Removes the delimiter's length from the front of the first field and the back of the
        ' last, taking off the outer delimiters; with an empty delimiter nothing changes.
        sSplitted(0) = Mid(sSplitted(0), 1 + iLen, sSplitted(0).Length - iLen)
        sSplitted(sSplitted.Length - 1) = Mid(sSplitted(sSplitted.Length - 1), 1, sSplitted(sSplitted.Length - 1).Length - iLen)

        ' A field starting with a double quote is joined with the following fields up to the first
        ' one ending in a double quote, with the separator put back between them. A quoted value
        ' containing the split character therefore stays one cell. The quotes themselves are
        ' removed, and so are the fields left over at the end once joined.
        Dim iJoined As Integer = 0
        For i = 0 To sSplitted.Length - 1
            sLeft = Strings.Left(sSplitted(i), 1)
            If sLeft = """" Then
                Log("Found left double quote in: " & sSplitted(i), False)
                sSplitted(i) = Strings.Right(sSplitted(i), sSplitted(i).Length - 1)

                For j = i To sSplitted.Length - 1
                    sRight = Strings.Right(sSplitted(j), 1)
                    If sRight = """" Then
                        Log("Found right double quote in: " & sSplitted(j), False)
                        sSplitted(j) = Strings.Left(sSplitted(j), sSplitted(j).Length - 1)
                        Dim k As Integer
                        ' Each pass appends the next field to field i and shifts everything after
                        ' it one place left. After j - i passes the quoted run is one field, and
                        ' the end of the array holds stale copies.
                        For k = i + 1 To j
                            sSplitted(i) = sSplitted(i) & sDelimiter & sSplit & sDelimiter & sSplitted(i + 1)
                            Dim m As Integer
                            For m = i + 1 To sSplitted.Length - 2
                                sSplitted(m) = sSplitted(m + 1)
                            Next
                        Next
                        iJoined += j - i
                        ' Setting j to its upper bound ends the inner loop at the first closing
                        ' quote found.
                        j = sSplitted.Length - 1
                    End If
                Next
            End If
        Next
        ' Keeps the first Length - iJoined fields, dropping the stale copies counted in iJoined.
        ReDim Preserve sSplitted(sSplitted.Length - 1 - iJoined)
        Return sSplitted
    End Function



End Class
