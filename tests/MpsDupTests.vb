' MPS screening and finding duplicates over the data grid, logged in to the lookup stand-in.
Public Class MpsDupTests
    ''' <summary>
    ''' Register lines are surname;address;postcode;first name and are passed as the service's mps
    ''' data. In People, John Smith matches the first entry and Acme Ltd, with no first name,
    ''' matches the second. Mary Smith shares John's address but not his first name, and Brown
    ''' matches nothing, so checking 4 rows finds 2.
    ''' </summary>
    Const Register As String = "Smith;1 High Street;AB1 2CD;John" & vbLf & "Acme Ltd;5 Mill Road;XY9 8ZZ;" & vbLf
    Const People As String = "Surname,First,Address,Postcode" & vbLf & "Smith,John,1 High Street,AB1 2CD" & vbLf &
                             "Smith,Mary,1 High Street,AB1 2CD" & vbLf & "Acme Ltd,,5 Mill Road,XY9 8ZZ" & vbLf &
                             "Brown,Tom,9 Some Way,ZZ1 1ZZ" & vbLf

    ' Logs in once, switches to the tab and opens the file in the grid.
    Private Shared Function OpenOn(ByVal tab As Integer, ByVal s As Lookup, ByVal a As Answers, ByVal file As String) As FrmTPSCheck
        ' A window left in globals.Frm is reused without a second login. This is why each test,
        ' and the second Lookup block, sets globals.Frm to Nothing before the first call.
        Dim main = If(globals.Frm, s.LogIn("alice", "secret"))
        ' Tab 1 holds the MPS controls and tab 2 holds the duplicate search, as OpenMps and
        ' OpenDup use them.
        Ui.SelectTab(main, main.TabControlEX1.TabPages(tab))
        GridTests.OpenInGrid(main, file, a)
        Return main
    End Function

    Private Shared Function OpenMps(ByVal s As Lookup, ByVal a As Answers, ByVal file As String) As FrmTPSCheck
        Dim main = OpenOn(1, s, a, file)
        ' Indexes 1 to 4 pick the surname, first name, address and postcode columns. Column 0 of
        ' the grid holds row numbers, as the duplicate test's column 0 shows.
        main.txtColName.SelectedIndex = 1
        main.txtColFirstname.SelectedIndex = 2
        main.txtColAddress.SelectedIndex = 3
        main.txtColPostcode.SelectedIndex = 4
        Return main
    End Function

    <Fact>
    Public Sub MpsBatchOverTheGridMarksPersonByPerson()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Dim file = GridTests.TempFile("people.csv", People)
                   ' The account has 12 MPS credits, and each run below checks 4 rows. After three
                   ' runs 12 − 4 − 4 − 4 = 0, and that is where "You have no credits left." is
                   ' expected.
                   Using s As New Lookup("alice;secret;1;100;12;0;0", "", Register), a As New Answers
                       ' Colour and the "MPS flag" column: the defaults.
                       Dim main = OpenMps(s, a, file)
                       main.btnMPSCheck.PerformClick()
                       Assert.Equal({"Is the mapping correct?", "4 rows checked and 2 MPS addresses found."}, a.Said)
                       Assert.Equal("4 / 2 MPS", main.txtMPSChecked.Text)
                       ' The start row moves past the last row checked: rows 1 to 4 were checked,
                       ' so the next start is 5.
                       Assert.Equal("5", main.txtRowStart.Text)
                       Assert.Equal({"MPS", Nothing, "MPS", Nothing}, Column(main, "MPSflag"))
                       ' Cell 2 is John Smith's first name, and matched rows take the TPS button's
                       ' colour. Cell 4 is Mary's postcode, and unmatched rows take the OK
                       ' button's colour.
                       Assert.Equal(main.btnColorTPS.BackColor, main.dataGridView.Rows(0).Cells(2).Style.BackColor)
                       Assert.Equal(main.btnColorOK.BackColor, main.dataGridView.Rows(1).Cells(4).Style.BackColor)

                       ' "MPS" before the surname.
                       OpenMps(s, a, file)
                       main.ChkColor.Checked = False
                       main.chkColumnFlag.Checked = False
                       main.ChkFlag.Checked = True
                       main.btnMPSCheck.PerformClick()
                       Assert.Equal({"MPSSmith", "Smith", "MPSAcme Ltd", "Brown"}, Column(main, 1))

                       ' Replaced by "MPS", then the last credits spent: the program says so.
                       a.Said.Clear()
                       OpenMps(s, a, file)
                       main.ChkFlag.Checked = False
                       main.ChkReplace.Checked = True
                       main.btnMPSCheck.PerformClick()
                       Assert.Equal({"MPS", "Smith", "MPS", "Brown"}, Column(main, 1))
                       Assert.Contains(a.Said, Function(t) t.StartsWith("You have no credits left."))
                   End Using
                   Using s As New Lookup("alice;secret;1;100;12;0;0", "", Register), a As New Answers
                       ' Delete blanks the matched rows; initials match person by person too.
                       globals.Frm = Nothing
                       Dim main = OpenMps(s, a, file)
                       ' With the first name unmapped and the initial mapped to the same column,
                       ' John still matches and Mary does not. This is because her M differs from
                       ' John's J.
                       main.txtColFirstname.SelectedIndex = -1
                       main.txtColInitial.SelectedIndex = 2
                       main.ChkColor.Checked = False
                       main.ChkReplace.Checked = False
                       main.ChkDelete.Checked = True
                       main.btnMPSCheck.PerformClick()
                       Assert.Equal({"", "Smith", "", "Brown"}, Column(main, 1))

                       ' The header row taken back into the grid: a start row that is not a number
                       ' starts at the first row of data, as 1 does.
                       OpenMps(s, a, file)
                       ' With headers off the header line is a row of the grid. The start row must
                       ' still skip it, so its address cell below stays uncoloured, unlike the
                       ' unmatched rows that were checked.
                       main.chkHeaders.Checked = False
                       main.txtColName.SelectedIndex = 1
                       main.txtColInitial.SelectedIndex = 2
                       main.txtColAddress.SelectedIndex = 3
                       main.txtColPostcode.SelectedIndex = 4
                       main.ChkDelete.Checked = False
                       main.ChkColor.Checked = True
                       main.txtRowStart.Text = "x"
                       main.btnMPSCheck.PerformClick()
                       Assert.Equal("5", main.txtRowStart.Text)
                       Assert.Equal(Color.Empty, main.dataGridView.Rows(0).Cells(3).Style.BackColor)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MpsBatchRefusedByTheServiceMarksNothing()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Dim file = GridTests.TempFile("people.csv", People)
                   ' The account has exactly 4 MPS credits for the 4 rows. The batch sent just
                   ' below spends one, leaving 3, so the grid's batch must be refused in full.
                   Using s As New Lookup("alice;secret;1;100;4;0;0", "", Register), a As New Answers
                       Dim main = OpenMps(s, a, file)
                       ' Another session of the account spends one of the four credits first.
                       Data.SendData(sXMLUrl, "MPSCheckBatch", "alice;secret;OTHER;No;;")
                       main.btnMPSCheck.PerformClick()
                       Assert.Contains("Not enough credits", a.Said)
                       Assert.Equal({Nothing, Nothing, Nothing, Nothing}, Column(main, "MPSflag"))
                       Assert.Equal(Color.Empty, main.dataGridView.Rows(1).Cells(4).Style.BackColor)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MappingMistakesAreRefusedAndSendNothing()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Dim file = GridTests.TempFile("people.csv", People)
                   Using s As New Lookup("alice;secret;1;100;40;0;0", "", Register), a As New Answers
                       Dim main = OpenMps(s, a, file)
                       ' The asserts expect a missing postcode and a missing surname each to be
                       ' refused before the confirm question. Mapping the postcode to the address
                       ' column passes that check but is refused after the question.
                       main.txtColPostcode.SelectedIndex = -1
                       main.btnMPSCheck.PerformClick()
                       main.txtColPostcode.SelectedIndex = 4
                       main.txtColName.SelectedIndex = -1
                       main.btnMPSCheck.PerformClick()
                       main.txtColName.SelectedIndex = 1
                       main.txtColPostcode.SelectedIndex = 3
                       main.btnMPSCheck.PerformClick()
                       Assert.Equal({"Please check your mapping.", "Please check your mapping.", "Is the mapping correct?",
                                     "Two or more fields have been mapped to the same column." & vbCrLf & "Please check and try again."}, a.Said)
                       ' Nothing was sent, so the checked count stays empty and the 40 credits are
                       ' untouched.
                       Assert.Equal("", main.txtMPSChecked.Text)
                       Assert.Equal("40 credits", main.lblMpsCreditsBalance.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub MpsStopEndsTheRun()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   ' All 60 rows share the postcode AB1 2CD but have addresses that are not in
                   ' Register, so no row can match.
                   Dim rows = String.Join(vbLf, Enumerable.Range(0, 60).Select(Function(i) "Name" & i & ",," & i & " Road,AB1 2CD"))
                   Dim file = GridTests.TempFile("many.csv", "Surname,First,Address,Postcode" & vbLf & rows & vbLf)
                   Using s As New Lookup("alice;secret;1;100;100;0;0", "", Register), a As New Answers,
                         stopper As New System.Windows.Forms.Timer With {.Interval = 20}
                       Dim main = OpenMps(s, a, file)
                       main.txtColFirstname.SelectedIndex = -1
                       AddHandler stopper.Tick, Sub()
                                                    If main.btnMPSCheck.Text = "STOP" Then main.btnMPSCheck.PerformClick()
                                                End Sub
                       stopper.Start()
                       main.btnMPSCheck.PerformClick()
                       stopper.Stop()
                       ' The run is expected to end after 50 of the 60 rows, leaving a start of 51
                       ' and 100 − 50 = 50 MPS credits.
                       Assert.Equal({"Is the mapping correct?", "50 rows checked and no MPS addresses found."}, a.Said)
                       Assert.Equal("51", main.txtRowStart.Text)
                       Assert.Equal("50 credits", main.lblMpsCreditsBalance.Text)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Keyed on Name and City, "Smith ,leeds" equals "Smith,Leeds" once the space and case are
    ''' cleaned off. So rows 2 and 4 are duplicates of row 1, and both are marked "DUP (#1)". Jones
    ''' York and Jones Hull differ by city.
    ''' </summary>
    Const Dups As String = "Name,City,Phone" & vbLf & "Smith,Leeds,1" & vbLf & "Smith ,leeds,2" & vbLf & "Jones,York,3" & vbLf &
                           "Smith,Leeds,4" & vbLf & "Jones,Hull,5" & vbLf

    Private Shared Function OpenDup(ByVal s As Lookup, ByVal a As Answers, ByVal file As String) As FrmTPSCheck
        Dim main = OpenOn(2, s, a, file)
        main.dufirst.SelectedIndex = 1
        main.dusecond.SelectedIndex = 3
        Return main
    End Function

    <Fact>
    Public Sub FindDuplicatesOverTheGrid()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Dim file = GridTests.TempFile("dups.csv", Dups)
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers
                       ' Colour and the "Dup flag" column: the defaults.
                       Dim main = OpenDup(s, a, file)
                       main.checkduplicate.PerformClick()
                       Assert.Equal({"Is the mapping correct?", "5 rows checked and 2 potential duplicates found."}, a.Said)
                       Assert.Contains("2 potential duplicates found", main.txtDupDisplay.Text)
                       Assert.Equal({"1", "2", "3", "4", "5"}, Column(main, 0))
                       Assert.Equal({Nothing, "DUP (#1)", Nothing, "DUP (#1)", Nothing}, Column(main, "DupFlag"))
                       ' Row 1's City cell takes the TPS colour as a duplicate, and row 4's Name
                       ' cell (Jones, Hull) takes the OK colour.
                       Assert.Equal(main.btnColorTPS.BackColor, main.dataGridView.Rows(1).Cells(2).Style.BackColor)
                       Assert.Equal(main.btnColorOK.BackColor, main.dataGridView.Rows(4).Cells(1).Style.BackColor)

                       ' Sorted to the top, with "DUP " before the duplicates' keys.
                       OpenDup(s, a, file)
                       main.chkColumnFlag.Checked = False
                       main.ChkFlag.Checked = True
                       main.ChkReplace.Checked = True
                       main.checkduplicate.PerformClick()
                       ' Smith stays first, and the two duplicates sort right under it with "DUP "
                       ' before their Name and City text. Their order is not fixed, so the four
                       ' values are compared after an ordinal sort.
                       Assert.Equal("Smith", Column(main, 1)(0))
                       Assert.Equal({"DUP Leeds", "DUP Smith", "DUP Smith ", "DUP leeds"}, Column(main, 1).Skip(1).Take(2).Concat(Column(main, 2).Skip(1).Take(2)).OrderBy(Function(t) t, StringComparer.Ordinal))

                       ' Deleted duplicates; two boxes on one column are refused.
                       OpenDup(s, a, file)
                       main.ChkFlag.Checked = False
                       main.ChkReplace.Checked = False
                       main.ChkDelete.Checked = True
                       main.checkduplicate.PerformClick()
                       ' Deleting leaves the duplicate rows' Name cells as Nothing, where the MPS
                       ' delete left empty strings.
                       Assert.Equal({"Smith", Nothing, "Jones", Nothing, "Jones"}, Column(main, 1))
                       ' Index 2 on the second box names the same column as index 1 on the first,
                       ' so the search must be refused.
                       main.dusecond.SelectedIndex = 2
                       a.Said.Clear()
                       main.checkduplicate.PerformClick()
                       Assert.Equal("At least two of the mapped fields refer to the same column." & vbCrLf & "Please check the mapping.", a.Said.Last())

                       ' Rows equal once cleaned are found wherever their raw text sorts, and an
                       ' empty start row starts at the first.
                       OpenDup(s, a, GridTests.TempFile("apart.csv", "Name,City" & vbLf & "Smith,Leeds" & vbLf & "Smith,York" & vbLf & "Smith,Leeds" & vbLf &
                                                                     " Jones,Hull" & vbLf & "Brown,Hull" & vbLf & "Jones,Hull" & vbLf))
                       main.ChkDelete.Checked = False
                       main.chkColumnFlag.Checked = True
                       main.txtrowstartdup.Text = ""
                       main.checkduplicate.PerformClick()
                       Assert.EndsWith(" and 2 potential duplicates found.", a.Said.Last())
                       Assert.Equal(2, Column(main, "DupFlag").Count(Function(v) v IsNot Nothing))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangeTheColourOfSelectedCells()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   globals.Frm = Nothing
                   Dim file = GridTests.TempFile("dups.csv", Dups)
                   Dim cancel = False
                   ' FrmTPSCheck passes untouched. For the colour dialog, the callback picks blue
                   ' and lets it close normally. When cancel is set it picks red, posts a click on
                   ' the dialog's Cancel button, and returns "keep".
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers(Function(f, t)
                                                                                             If TypeOf f Is FrmTPSCheck Then Return Nothing
                                                                                             If cancel Then
                                                                                                 globals.Frm.ColorDialog1.Color = Color.Red
                                                                                                 f.BeginInvoke(New Action(AddressOf f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick))
                                                                                                 Return "keep"
                                                                                             End If
                                                                                             globals.Frm.ColorDialog1.Color = Color.Blue
                                                                                             Return Nothing
                                                                                         End Function)
                       Dim main = s.LogIn("alice", "secret")
                       GridTests.OpenInGrid(main, file, a)
                       ' The menu item must be available once a file is in the grid.
                       Assert.True(main.changeCellColoursToolStripMenuItem.Available)
                       main.dataGridView.ClearSelection()
                       main.dataGridView.Rows(1).Cells(1).Selected = True
                       main.dataGridView.Rows(2).Cells(2).Selected = True
                       main.changeCellColoursToolStripMenuItem.PerformClick()
                       Assert.Equal(Color.Blue.ToArgb(), main.dataGridView.Rows(1).Cells(1).Style.BackColor.ToArgb())
                       Assert.Equal(Color.Blue.ToArgb(), main.dataGridView.Rows(2).Cells(2).Style.BackColor.ToArgb())
                       ' Only the two selected cells take the colour; an unselected one keeps
                       ' Color.Empty.
                       Assert.Equal(Color.Empty, main.dataGridView.Rows(0).Cells(1).Style.BackColor)

                       ' Cancel leaves the colours as they were. (The dialog's window is reused: a tick
                       ' of the answers' timer first sees it closed.)
                       cancel = True
                       Threading.Thread.Sleep(100)
                       Application.DoEvents()
                       main.dataGridView.ClearSelection()
                       main.dataGridView.Rows(0).Cells(1).Selected = True
                       main.changeCellColoursToolStripMenuItem.PerformClick()
                       ' Red was chosen before Cancel, so an unchanged Color.Empty shows the
                       ' dialog's colour was dropped.
                       Assert.Equal(Color.Empty, main.dataGridView.Rows(0).Cells(1).Style.BackColor)
                   End Using
               End Sub)
    End Sub
End Class
