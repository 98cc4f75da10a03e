Imports NPOI.SS.UserModel

' The jobs over an Excel sheet, with the Excel stand-in (stubs/com) beside the program and the
' lookup stand-in running.
Public Class ExcelTests
    ''' <summary>
    ''' Each entry pairs a number with a code. The assertions below read code 1 as TPS, 2 as CTPS
    ''' and 3 as both, so rows A, B and C of the test sheets flag as "TPS", "CTPS" and "TPS/CTPS".
    ''' </summary>
    Const Register As String = "01632960001;1" & vbLf & "01632960002;2" & vbLf & "01632960003;3" & vbLf
    ''' <summary>
    ''' Each entry holds a surname, address, postcode and first name, in that order. The second
    ''' entry has an empty first name, so it still matches once no first-name column is chosen.
    ''' </summary>
    Const Mps As String = "Smith;1 High Street;AB1 2CD;John" & vbLf & "Acme Ltd;5 Mill Road;XY9 8ZZ;" & vbLf

    Private Shared Function Sheet() As Object
        Return globals.oApp
    End Function

    ''' <summary>
    ''' Reads a value from the open sheet through globals.oApp, using Excel's 1-based row and
    ''' column, so row 1 is the header line of the files used here.
    ''' </summary>
    Private Shared Function Cell(ByVal row As Integer, ByVal col As Integer) As Object
        Return globals.oApp.Cells.Item(row, col).Value
    End Function

    ''' <summary>
    ''' Excel keeps Interior.Color with red in the low byte, the same layout VB's RGB function
    ''' builds, so the tests compare it with RGB of a colour button's R, G and B.
    ''' </summary>
    Private Shared Function Fill(ByVal row As Integer, ByVal col As Integer) As Integer
        Return CInt(globals.oApp.Cells.Item(row, col).Interior.Color)
    End Function

    ' Opens the file with Excel from the Open button's menu, then ticks the header row box.
    Private Shared Function OpenWithExcel(ByVal s As Lookup, ByVal a As Answers, ByVal text As String, Optional ByVal tab As Integer = 0) As FrmTPSCheck
        ' Reuses the window already in globals.Frm and logs in only when that is empty, which is
        ' why each test clears globals.Frm first; later calls within one test then reach the same
        ' window.
        Dim main = If(globals.Frm, s.LogIn("alice", "secret"))
        ' The tab is chosen before opening: 0 drives the TPS fields, 1 the MPS fields and 2 the
        ' duplicate search.
        Ui.SelectTab(main, main.TabControlEX1.TabPages(tab))
        ' The dialog answers take their path from a.FilePath, so it must be set before the menu
        ' item is clicked.
        a.FilePath = GridTests.TempFile("people.csv", text)
        main.OpenFileWithExcelToolStripMenuItem.PerformClick()
        ' Ticked after opening, so the column lists switch to header names and the start row moves
        ' to 2, as OpenAFileWithExcel shows.
        main.chkHeaders.Checked = True
        Return main
    End Function

    <Fact>
    Public Sub OpenAFileWithExcel()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers
                       Dim main = s.LogIn("alice", "secret")
                       a.FilePath = GridTests.TempFile("people.csv", "Name,Phone" & vbLf & "A,01632960001" & vbLf & "B,01632960002" & vbLf)
                       main.OpenFileWithExcelToolStripMenuItem.PerformClick()
                       ' The label shows the file name and, in brackets, the sheet name, which for
                       ' a CSV is the file's base name.
                       Assert.Equal("people.csv [people]", main.lblXLfilename.Text)
                       ' Before headers are ticked the count includes the header line: one header
                       ' plus two people gives 3.
                       Assert.Equal("3", main.TxtCheckNumber.Text)
                       ' The leading empty entry means no column is chosen, so SelectedIndex 2
                       ' later means column B.
                       Assert.Equal({"", "(Column A)", "(Column B)"}, main.cmbTelephone.Items.Cast(Of String)())
                       ' The flag column defaults to the first one after the data: two used
                       ' columns, A and B, give C.
                       Assert.Equal("C", main.txtTPSCol.Text)
                       main.chkHeaders.Checked = True
                       Assert.Equal({"", "Name", "Phone"}, main.txtColAddress.Items.Cast(Of String)())
                       ' Ticking headers moves the start row past row 1, and unticking puts it
                       ' back; both ways are checked here.
                       Assert.Equal("2", main.txtRowStartTPS.Text)
                       main.chkHeaders.Checked = False
                       Assert.Equal("1", main.txtRowStartTPS.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub TpsBatchOverTheSheet()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Dim people = "Name,Phone" & vbLf & "A,01632960001" & vbLf & "B,01632960002" & vbLf & "C,01632960003" & vbLf & "D,01632960009" & vbLf
                   Using s As New Lookup("alice;secret;1;100;40;0;0", Register), a As New Answers
                       ' Colour, and the flag column with auto flag: the defaults.
                       Dim main = OpenWithExcel(s, a, people)
                       ' Index 2 selects the Phone column, B, because index 0 is the empty choice.
                       main.cmbTelephone.SelectedIndex = 2
                       main.btntpsCheck.PerformClick()
                       ' D's number is not in Register, so 3 of the 4 rows are flagged.
                       Assert.Equal("3 numbers have been flagged as TPS registered numbers among 4 rows.", a.Said.Last())
                       Assert.Equal("4 / 3 TPS", main.txtChecked.Text)
                       ' The start row moves to the row after the last one checked: starting at 2
                       ' with four rows gives 6. This is why later runs set it back to 2.
                       Assert.Equal("6", main.txtRowStartTPS.Text)
                       ' Flags land in column 3, the default C, and D's unregistered row stays
                       ' empty.
                       Assert.Equal({"TPS", "CTPS", "TPS/CTPS", Nothing}, Enumerable.Range(2, 4).Select(Function(r) Cell(r, 3)))
                       Dim tps = RGB(main.btnColorTPS.BackColor.R, main.btnColorTPS.BackColor.G, main.btnColorTPS.BackColor.B)
                       Dim ok = RGB(main.btnColorOK.BackColor.R, main.btnColorOK.BackColor.G, main.btnColorOK.BackColor.B)
                       ' Registered rows take the TPS button's colour and the other row the OK
                       ' button's colour, both on the phone column.
                       Assert.Equal({tps, tps, tps, ok}, Enumerable.Range(2, 4).Select(Function(r) Fill(r, 2)))

                       ' A flag column that the sheet rejects stops the run, and says so.
                       main.txtRowStartTPS.Text = "2"
                       ' "1C" is not a column the sheet accepts, so the run ends with the message
                       ' instead of writing anywhere.
                       main.txtTPSCol.Text = "1C"
                       main.btntpsCheck.PerformClick()
                       Assert.Contains("The flag column 1C cannot be written.", a.Said)

                       ' "TPS" before the number, then the number replaced.
                       main.txtRowStartTPS.Text = "2"
                       main.chkColumnFlag.Checked = False
                       ' With the flag column off and flag on, "TPS" goes straight before the
                       ' number with no space, unlike the grid's "TPS ".
                       main.ChkFlag.Checked = True
                       main.btntpsCheck.PerformClick()
                       Assert.Equal("TPS01632960001", Cell(2, 2))
                       main.txtRowStartTPS.Text = "2"
                       main.ChkFlag.Checked = False
                       main.ChkReplace.Checked = True
                       main.btntpsCheck.PerformClick()
                       ' The three registered rows become "TPS", and D's number is left as it was.
                       Assert.Equal({"TPS", "TPS", "TPS", "01632960009"}, Enumerable.Range(2, 4).Select(Function(r) Cell(r, 2)))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MpsBatchOverTheSheet()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Dim people = "Surname,First,Address,Postcode" & vbLf & "Smith,John,1 High Street,AB1 2CD" & vbLf &
                                "Smith,Mary,1 High Street,AB1 2CD" & vbLf & "Acme Ltd,,5 Mill Road,XY9 8ZZ" & vbLf & "Brown,Tom,9 Some Way,ZZ1 1ZZ" & vbLf
                   Using s As New Lookup("alice;secret;1;100;40;0;0", "", Mps), a As New Answers
                       Dim main = OpenWithExcel(s, a, people, tab:=1)
                       ' Indexes 1 to 4 pick Surname, First, Address and Postcode in file order,
                       ' since index 0 is the empty choice.
                       main.txtColName.SelectedIndex = 1
                       main.txtColFirstname.SelectedIndex = 2
                       main.txtColAddress.SelectedIndex = 3
                       main.txtColPostcode.SelectedIndex = 4
                       main.btnMPSCheck.PerformClick()
                       ' Smith John matches the first Mps entry, and Acme Ltd, with no first name,
                       ' matches the second. Mary Smith shares the address but not the first name,
                       ' and Brown is not listed.
                       Assert.Equal("2 addresses have been flagged as MPS among 4 rows.", a.Said.Last())
                       Assert.Equal("4 / 2 MPS", main.txtMPSChecked.Text)
                       Assert.Equal("6", main.txtRowStart.Text)
                       ' The flag goes in column 5, the first free column after the four used
                       ' ones.
                       Assert.Equal({"MPS", Nothing, "MPS", Nothing}, Enumerable.Range(2, 4).Select(Function(r) Cell(r, 5)))
                       Dim tps = RGB(main.btnColorTPS.BackColor.R, main.btnColorTPS.BackColor.G, main.btnColorTPS.BackColor.B)
                       ' The first matched row's cell in column 4 takes the TPS button's colour.
                       Assert.Equal(tps, Fill(2, 4))

                       ' Without first names only entries without one match; "MPS" before the address.
                       main.txtRowStart.Text = "2"
                       ' -1 clears the first-name choice, so only Mps entries without a first name
                       ' can match.
                       main.txtColFirstname.SelectedIndex = -1
                       main.chkColumnFlag.Checked = False
                       main.ChkFlag.Checked = True
                       main.btnMPSCheck.PerformClick()
                       Assert.Equal("1 address has been flagged as MPS among 4 rows.", a.Said.Last())
                       ' The flag prefixes column 3, the chosen address column, with "MPS" and no
                       ' space. The Smith rows no longer match because their entry has a first
                       ' name.
                       Assert.Equal({"1 High Street", "1 High Street", "MPS5 Mill Road", "9 Some Way"}, Enumerable.Range(2, 4).Select(Function(r) Cell(r, 3)))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Rows 2 and 4 differ only by case and a trailing space, and the test expects them to be found
    ''' as duplicates of each other; Jones and Brown are unique.
    ''' </summary>
    Const Dups As String = "Name,City" & vbLf & "Smith,Leeds" & vbLf & "Jones,York" & vbLf & "smith ,Leeds" & vbLf & "Brown,Hull" & vbLf

    <Fact>
    Public Sub FindDuplicatesOverTheSheet()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers
                       ' On a copy of the sheet, coloured and flagged; the rows stay in their order.
                       Dim main = OpenWithExcel(s, a, Dups, tab:=2)
                       ' Kept so the test can show below that the copy leaves the opened sheet
                       ' untouched.
                       Dim original = globals.oApp
                       ' Name and City are the two compared columns.
                       main.dufirst.SelectedIndex = 1
                       main.dusecond.SelectedIndex = 2
                       main.ChkFlag.Checked = True
                       main.checkduplicate.PerformClick()
                       Assert.Equal("Dedupe screening done", a.Said.Last())
                       ' With the copy option on, as the defaults leave it, the run moves
                       ' globals.oApp to a new sheet, so Cell now reads the copy.
                       Assert.NotSame(original, globals.oApp)
                       Assert.Null(original.Cells.Item(2, 4).Value)
                       Assert.Equal({"Smith", "Jones", "smith ", "Brown"}, Enumerable.Range(2, 4).Select(Function(r) Cell(r, 1)))
                       ' Both Smith rows get the group label "Duplicate(1)" in column 4, the first
                       ' free column, and the rows keep their order.
                       Assert.Equal({"Duplicate(1)", Nothing, "Duplicate(1)", Nothing}, Enumerable.Range(2, 4).Select(Function(r) Cell(r, 4)))
                       ' Only the later row of the pair is marked "x", in column 5, and nothing is
                       ' written to column 6.
                       Assert.Equal({Nothing, Nothing, "x", Nothing}, Enumerable.Range(2, 4).Select(Function(r) Cell(r, 5)))
                       Assert.Null(Cell(2, 6))
                       Dim tps = RGB(main.btnColorTPS.BackColor.R, main.btnColorTPS.BackColor.G, main.btnColorTPS.BackColor.B)
                       ' The later duplicate's first cell carries the TPS button's colour.
                       Assert.Equal(tps, Fill(4, 1))

                       ' On the sheet itself, sorted to the top, every later duplicate cleared.
                       main.chkCopy.Checked = False
                       main.ChkFlag.Checked = False
                       main.ChkReplace.Checked = True
                       main.ChkDelete.Checked = True
                       ' The extra "SMITH,Leeds" row makes a group of three. The return value is
                       ' dropped, and the checks go on through main.
                       OpenWithExcel(s, a, Dups & "SMITH,Leeds" & vbLf, tab:=2)
                       ' Only the Name column is set this time.
                       main.dufirst.SelectedIndex = 1
                       main.checkduplicate.PerformClick()
                       ' With replace and delete on, the group is sorted to the top and the later
                       ' two names are cleared, so the five data rows read Smith, two blanks,
                       ' Jones, Brown.
                       Assert.Equal({"Smith", Nothing, Nothing, "Jones", "Brown"}, Enumerable.Range(2, 5).Select(Function(r) Cell(r, 1)))
                       ' All three rows of the group keep the "Duplicate(1)" label.
                       Assert.Equal({"Duplicate(1)", "Duplicate(1)", "Duplicate(1)", Nothing}, Enumerable.Range(2, 4).Select(Function(r) Cell(r, 4)))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportTheGridInExcelFormats()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Dim file = GridTests.TempFile("people.csv", "Name,Phone" & vbLf & "A,01632960001" & vbLf)
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers
                       Dim main = s.LogIn("alice", "secret")
                       GridTests.OpenInGrid(main, file, a)
                       ' Cell 2 is the Phone column, because the grid's column 0 holds row
                       ' numbers; its red fill must reach every saved file.
                       main.dataGridView.Rows(0).Cells(2).Style.BackColor = Color.Red
                       ' A folder whose name is the old extension keeps the file in it.
                       Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetDirectoryName(file), "txt")).FullName
                       ' Each choice is a save-type index and a file name joined by "|", and the
                       ' dialog answer splits them apart.
                       For Each choice In {"1|excel5.xls", "2|excel97.xls", "3|excel2007.txt"}
                           ' Puts the folder before the name, giving for example
                           ' "1|<folder>/excel5.xls".
                           a.FilePath = choice.Replace("|", "|" & folder & "/")
                           a.Said.Clear()
                           main.btnSaveGrid.PerformClick()
                           Assert.Equal({"Save As", "Data successfully exported!"}, a.Said)
                           ' The 2007 choice is saved with .xlsx in place of the typed .txt, while
                           ' the .xls names stay as given.
                           Dim saved = a.FilePath.Split("|"c)(1).Replace(".txt", ".xlsx")
                           Using stream = IO.File.OpenRead(saved)
                               ' WorkbookFactory reads both .xls and .xlsx workbooks, so one set
                               ' of checks serves all three saves.
                               Dim sheet = WorkbookFactory.Create(stream).GetSheetAt(0)
                               Assert.Equal("Name", sheet.GetRow(0).GetCell(0).StringCellValue)
                               ' The header row is written in bold.
                               Assert.True(sheet.GetRow(0).GetCell(0).CellStyle.GetFont(sheet.Workbook).IsBold)
                               ' The number is stored as text, so its leading zero survives.
                               Assert.Equal("01632960001", sheet.GetRow(1).GetCell(1).StringCellValue)
                               Dim rgb = DirectCast(sheet.GetRow(1).GetCell(1).CellStyle.FillForegroundColorColor, IColor).RGB
                               ' The red fill comes back as the bytes 255, 0, 0.
                               Assert.Equal({CByte(255), CByte(0), CByte(0)}, rgb)
                           End Using
                       Next
                       ' Excel opens what it saved.
                       a.FilePath = a.FilePath.Split("|"c)(1).Replace(".txt", ".xlsx")
                       main.OpenFileWithExcelToolStripMenuItem.PerformClick()
                       ' A saved workbook shows its first sheet's name, Sheet1, rather than the
                       ' file's base name.
                       Assert.Equal("excel2007.xlsx [Sheet1]", main.lblXLfilename.Text)
                       ' Row 2, column 2 holds the phone, so the export wrote no "#" column in
                       ' front.
                       Assert.Equal("01632960001", Cell(2, 2))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutFillsASampleSheetAndClearExcelAsks()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Using s As New Lookup("alice;secret;1;100;40;0;0"),
                         a As New Answers(Function(f, t) If(TypeOf f Is frmAbout, Answers.Later(f, Sub() Ui.Raise(DirectCast(f, frmAbout).lblCopyright, "OnDoubleClick")), Nothing))
                       Dim main = s.LogIn("alice", "secret")
                       main.aboutLanritixToolStripMenuItem.PerformClick()
                       ' The sample sheet has a "Telephone" header in A1 with numbers below it.
                       Assert.Equal("Telephone", Cell(1, 1))
                       Assert.Equal("01632960001", Cell(2, 1))
                       ' Row 6 is checked only for its shape: 01 followed by nine digits, eleven
                       ' digits in all.
                       Assert.Matches("^01\d{9}$", CStr(Cell(6, 1)))
                       main.clearExcelToolStripMenuItem.PerformClick()
                       ' Clear Excel asks before acting; its question is the second thing said and
                       ' its result the third.
                       Assert.StartsWith("This will close any orphan Excel process", a.Said(1))
                       Assert.Equal("Cleared.", a.Said(2))
                   End Using
               End Sub)
    End Sub
End Class
