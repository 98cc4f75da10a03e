Imports System.IO

' The main window's jobs over one number and over the data grid, logged in to the lookup stand-in.
Public Class GridTests
    ''' <summary>
    ''' Same codes as in ExcelTests: 1 for TPS, 2 for CTPS and 3 for both.
    ''' </summary>
    Const Register As String = "01632960001;1" & vbLf & "01632960002;2" & vbLf & "01632960003;3" & vbLf
    ''' <summary>
    ''' D's number is not registered and E's "123" is not a valid number, so a TPS run counts four
    ''' rows and flags three.
    ''' </summary>
    Const People As String = "Name,Phone" & vbLf & "A,01632960001" & vbLf & "B,01632960002" & vbLf & "C,01632960003" & vbLf &
                             "D,01632960009" & vbLf & "E,123" & vbLf

    Public Shared Function TempFile(ByVal name As String, ByVal text As String) As String
        ' A fresh directory for each call lets files share a name, as the repeated "people.csv"
        ' files do, and gives ExportTheGridInExcelFormats a folder of its own.
        Dim dir = Path.Combine(Path.GetTempPath(), "grid-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, name), text)
        Return Path.Combine(dir, name)
    End Function

    ' Opens a file in the grid from the Open button's menu, with its header row box ticked.
    Public Shared Sub OpenInGrid(ByVal main As FrmTPSCheck, ByVal file As String, ByVal a As Answers)
        a.FilePath = file
        ' Ticked before opening, unlike in OpenWithExcel, so the first line of the file becomes
        ' the header.
        main.chkHeaders.Checked = True
        main.OpenFileWithDesktopCheckerToolStripMenuItem.PerformClick()
        Assert.Contains("Data successfully imported!", a.Said)
        ' Cleared so that later assertions see only what the job under test says.
        a.Said.Clear()
    End Sub

    <Fact>
    Public Sub CheckOneNumber()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Using s As New Lookup("alice;secret;1;100;40;0;0", Register), a As New Answers
                       Dim main = s.LogIn("alice", "secret")
                       ' Spaces are dropped from the number before it is looked up.
                       main.TxtPhoneNumber.Text = "01632 960002"
                       main.btnManualCheck.PerformClick()
                       ' The number has code 2 in Register, so it is CTPS. With both registers on,
                       ' the check costs two credits, taking 100 to 98.
                       Assert.Equal("'01632960002' is CTPS registered", main.LblResult.Text)
                       Assert.Equal("98 credits", main.lblTPSCreditsBalance.Text)
                       main.TxtPhoneNumber.Text = "12345"
                       main.btnManualCheck.PerformClick()
                       ' An invalid number is reported as typed.
                       Assert.Equal("'12345' is not a valid number", main.LblResult.Text)
                       main.chkCTPS.Checked = False
                       main.TxtPhoneNumber.Text = "+44 (0)1632 960003"
                       ' Pressing Enter in the number box runs the same check as the button, and
                       ' "+44 (0)" is turned into the leading 0.
                       Ui.Raise(main.TxtPhoneNumber, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                       ' Register lists this number under both, but with CTPS off only TPS is
                       ' reported, and one credit is spent, taking 98 to 97.
                       Assert.Equal("'01632960003' is TPS registered", main.LblResult.Text)
                       Assert.Equal("97 credits", main.lblTPSCreditsBalance.Text)
                       main.TxtPhoneNumber.Text = "01632960009"
                       main.btnManualCheck.PerformClick()
                       Assert.Equal("'01632960009' is not TPS registered", main.LblResult.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenCsvAndOtherTextInTheGrid()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim csv = TempFile("people.csv", "Name,Phone" & vbLf & """Smith, John"",01632960001" & vbLf & "Jones,01632 960009" & vbLf)
                   Dim other = TempFile("people.txt", """Name"";""Phone""" & vbLf & """Smith; John"";""01632960001""" & vbLf)
                   Dim decline = False
                   ' The answers reply ";" to the prompt mentioning "split" and a double quote to
                   ' the one mentioning "delimiting". They answer "No" to the import confirmation
                   ' only while decline is set.
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers(Function(f, t) If(t.Contains("split"), ";", If(t.Contains("delimiting"), """", If(decline AndAlso t.StartsWith("You are about to import"), "No", Nothing))))
                       Dim main = s.LogIn("alice", "secret")
                       OpenInGrid(main, csv, a)
                       Dim g = main.dataGridView
                       ' The grid puts a "#" column of row numbers before the file's columns.
                       Assert.Equal({"#", "Name", "Phone"}, g.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
                       ' The quoted name keeps its comma and loses its quotes.
                       Assert.Equal({"1", "Smith, John", "01632960001"}, g.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))
                       Assert.Equal("2", g.Rows(1).Cells(0).Value)
                       Assert.Equal({"", "Name", "Phone"}, main.txtColAddress.Items.Cast(Of String)())
                       ' Two people under the header.
                       Assert.Equal("2", main.TxtCheckNumber.Text)
                       main.chkHeaders.Checked = False
                       ' Unticking headers reloads the file with the header line as the first row
                       ' and default column names.
                       Assert.Equal("Name", g.Rows(0).Cells(1).Value)
                       ' Column 2's default header is "Column2".
                       Assert.Equal("Column2", g.Columns(2).HeaderText)
                       main.chkHeaders.Checked = True
                       Assert.Equal("Smith, John", g.Rows(0).Cells(1).Value)

                       ' The .txt file is split on the ";" and the quote the answers give, so
                       ' "Smith; John" stays one field.
                       OpenInGrid(main, other, a)
                       Assert.Equal({"1", "Smith; John", "01632960001"}, g.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))
                       Assert.Equal("Phone", g.Columns(2).HeaderText)

                       ' A declined import keeps the grid and its export.
                       decline = True
                       main.OpenFileWithDesktopCheckerToolStripMenuItem.PerformClick()
                       ' Answering No keeps the loaded grid, so saving stays available.
                       Assert.True(main.btnSaveGrid.Visible)
                       decline = False

                       ' A file that fails part way, and an Excel file that cannot be read here,
                       ' leave the screen usable.
                       a.FilePath = TempFile("bad.csv", "Name,Phone" & vbLf & "A,1,2,3" & vbLf)
                       main.OpenFileWithDesktopCheckerToolStripMenuItem.PerformClick()
                       ' The error is the last thing said, and the menu is enabled again
                       ' afterwards.
                       Assert.StartsWith("Error: the file could not be open properly.", a.Said.Last())
                       Assert.True(main.menuStrip1.Enabled)
                       ' The file is named .XLS but holds text; the upper-case extension is still
                       ' taken as an Excel file.
                       a.FilePath = TempFile("people.XLS", "Name,Phone" & vbLf)
                       main.OpenFileWithDesktopCheckerToolStripMenuItem.PerformClick()
                       Assert.True(main.menuStrip1.Enabled)
                       ' No progress window is left open after the failed open.
                       Assert.False(Application.OpenForms.OfType(Of formProgress)().Any())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub TpsBatchOverTheGridMarksAsEachOptionSays()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim file = TempFile("people.csv", People)
                   Using s As New Lookup("alice;secret;1;100;40;0;0", Register), a As New Answers
                       Dim main = s.LogIn("alice", "secret")
                       OpenInGrid(main, file, a)
                       main.cmbTelephone.SelectedIndex = 2
                       ' Colour, and the flag column with auto flag: the defaults.
                       main.btntpsCheck.PerformClick()
                       ' E's "123" is not counted, so four rows are checked and three are flagged.
                       Assert.Equal({"4 rows checked and 3 TPS numbers found."}, a.Said)
                       Assert.Equal("4 / 3 TPS", main.txtChecked.Text)
                       ' The start row moves past all five data rows: 1 + 5 = 6.
                       Assert.Equal("6", main.txtRowStartTPS.Text)
                       Assert.Equal({"TPS", "CTPS", "TPS/CTPS", Nothing, Nothing}, Column(main, "TPSflag"))
                       Dim colours = main.dataGridView.Rows.Cast(Of DataGridViewRow)().Take(5).Select(Function(r) r.Cells(2).Style.BackColor).ToArray()
                       ' D gets the OK colour, while E gets no colour at all because it was never
                       ' checked.
                       Assert.Equal({main.btnColorTPS.BackColor, main.btnColorTPS.BackColor, main.btnColorTPS.BackColor, main.btnColorOK.BackColor, Color.Empty}, colours)
                       Dim columns = main.dataGridView.Columns.Count

                       ' The flag column with the flag text, and "TPS " before the number.
                       main.txtRowStartTPS.Text = "1"
                       main.chkAutoFlag.Checked = False
                       ' With auto flag off, the flag column takes this text for every registered
                       ' row instead of the register's name.
                       main.txtFlagText.Text = "REG"
                       main.ChkFlag.Checked = True
                       main.btntpsCheck.PerformClick()
                       ' The column count is unchanged, so the existing TPSflag column is reused
                       ' rather than added again.
                       Assert.Equal(columns, main.dataGridView.Columns.Count)
                       Assert.Equal({"REG", "REG", "REG", Nothing, Nothing}, Column(main, "TPSflag"))
                       ' In the grid the prefix is "TPS " with a space, and unregistered or
                       ' invalid numbers are left alone.
                       Assert.Equal({"TPS 01632960001", "TPS 01632960002", "TPS 01632960003", "01632960009", "123"}, Column(main, "Column2"))

                       ' Replace the number by "TPS".
                       main.txtRowStartTPS.Text = "1"
                       main.ChkFlag.Checked = False
                       main.chkColumnFlag.Checked = False
                       main.ChkReplace.Checked = True
                       main.btntpsCheck.PerformClick()
                       ' The three registered rows become "TPS", and the rest keep their numbers.
                       Assert.Equal({"TPS", "TPS", "TPS", "01632960009", "123"}, Column(main, "Column2"))

                       ' Delete the registered numbers.
                       OpenInGrid(main, file, a)
                       main.cmbTelephone.SelectedIndex = 2
                       main.ChkReplace.Checked = False
                       main.ChkDelete.Checked = True
                       main.btntpsCheck.PerformClick()
                       ' Delete empties the cells of the registered numbers and leaves the others.
                       Assert.Equal({Nothing, Nothing, Nothing, "01632960009", "123"}, Column(main, "Column2"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsTheRunAndRefreshesCredits()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   ' 150 rows with numbers from 01632961000 to 01632961149, none of them in
                   ' Register.
                   Dim rows = String.Join(vbLf, Enumerable.Range(0, 150).Select(Function(i) "P" & i & ",0163296" & (1000 + i)))
                   Dim file = TempFile("many.csv", "Name,Phone" & vbLf & rows & vbLf)
                   Using s As New Lookup("alice;secret;1;1000;40;0;0", Register), a As New Answers,
                         stopper As New System.Windows.Forms.Timer With {.Interval = 20}
                       Dim main = s.LogIn("alice", "secret")
                       OpenInGrid(main, file, a)
                       main.cmbTelephone.SelectedIndex = 2
                       AddHandler stopper.Tick, Sub()
                                                    If main.btntpsCheck.Text = "STOP" Then
                                                        ' Set to "?" so the assertion below shows that
                                                        ' stopping fetched the balance again.
                                                        main.lblTPSCreditsBalance.Text = "?"
                                                        main.btntpsCheck.PerformClick()
                                                    End If
                                                End Sub
                       stopper.Start()
                       main.btntpsCheck.PerformClick()
                       stopper.Stop()
                       ' The run is expected to stop with 100 rows checked and nothing found.
                       Assert.Equal({"100 rows checked and no TPS numbers found."}, a.Said)
                       ' Start row 1 plus 100 checked rows gives 101.
                       Assert.Equal("101", main.txtRowStartTPS.Text)
                       ' At two credits a number over 100 numbers: 1000 - 200 = 800.
                       Assert.Equal("800 credits", main.lblTPSCreditsBalance.Text)

                       ' Switching tabs asks the service for the credits too.
                       main.lblMpsCreditsBalance.Text = "?"
                       Ui.SelectTab(main, main.tabMPS)
                       ' The fifth login field, 40, comes back as the MPS balance.
                       Assert.Equal("40 credits", main.lblMpsCreditsBalance.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub TooFewCreditsWarnBeforeAnythingIsSent()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim file = TempFile("people.csv", People)
                   ' Every prompt except the one titled "Open" is answered "No".
                   Using s As New Lookup("alice;secret;1;1;40;0;0", Register), a As New Answers(Function(f, t) If(t = "Open", Nothing, "No"))
                       Dim main = s.LogIn("alice", "secret")
                       OpenInGrid(main, file, a)
                       main.cmbTelephone.SelectedIndex = 2
                       main.btntpsCheck.PerformClick()
                       ' Only the warning is said; nothing is checked, counted or coloured.
                       Assert.Single(a.Said)
                       Assert.Contains("not have enough credits", a.Said(0))
                       Assert.Equal("", main.txtChecked.Text)
                       Assert.Equal(Color.Empty, main.dataGridView.Rows(0).Cells(2).Style.BackColor)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub TpsBatchBeyondTheCreditsScreensOnlyWhatTheyCover()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim file = TempFile("people.csv", People)
                   ' The answers again say "No", yet the run below still screens what the credits
                   ' cover.
                   Using s As New Lookup("alice;secret;1;7;40;0;0", Register), a As New Answers(Function(f, t) If(t = "Open", Nothing, "No"))
                       Dim main = s.LogIn("alice", "secret")
                       OpenInGrid(main, file, a)
                       main.cmbTelephone.SelectedIndex = 2
                       ' Both registers: two credits a number, so 7 credits cover three numbers.
                       main.btntpsCheck.PerformClick()
                       ' The shortfall is said first.
                       Assert.Equal("Not enough credits", a.Said(0))
                       Assert.Equal({"TPS", "CTPS", "TPS/CTPS", Nothing, Nothing}, Column(main, "TPSflag"))
                       ' D, the fourth row, is left uncoloured because no credits remained for it.
                       Assert.Equal(Color.Empty, main.dataGridView.Rows(3).Cells(2).Style.BackColor)
                       ' 7 - 3 × 2 = 1 credit left.
                       Assert.Equal("1 credits", main.lblTPSCreditsBalance.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportTheGridAsCsv()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim file = TempFile("people.csv", "Name,Phone" & vbLf & """Smith, John"",01632960001" & vbLf)
                   Dim saved = Path.Combine(Path.GetDirectoryName(file), "out.csv")
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers
                       Dim main = s.LogIn("alice", "secret")
                       OpenInGrid(main, file, a)
                       a.FilePath = saved
                       main.btnSaveGrid.PerformClick()
                       Assert.Contains("Data successfully exported!", a.Said)
                       ' Every field is quoted, the "#" column is left out, and the comma in the
                       ' name survives.
                       Assert.Equal({"""Name"",""Phone""", """Smith, John"",""01632960001"""}, IO.File.ReadAllLines(saved))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub OptionsAreRemembered()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   ' Any prompt sets the colour dialog to blue, so the OK colour button below
                   ' picks blue.
                   Using s As New Lookup("alice;secret;1;100;40;0;0"), a As New Answers(Function(f, t)
                                                                                             If globals.Frm IsNot Nothing Then globals.Frm.ColorDialog1.Color = Color.Blue
                                                                                             Return Nothing
                                                                                         End Function)
                       Dim main = s.LogIn("alice", "secret")
                       main.ChkColor.Checked = False
                       main.ChkFlag.Checked = True
                       main.ChkReplace.Checked = True
                       main.ChkDelete.Checked = True
                       main.chkColumnFlag.Checked = False
                       main.chkAutoFlag.Checked = False
                       main.chkProgression.Checked = False
                       main.chkTPS.Checked = False
                       main.btnColorOK.PerformClick()
                       ' Clicked here, and expected to be unticked after logging in again.
                       main.showOptionsToolStripMenuItem.PerformClick()
                       Assert.Equal(Color.Blue.ToArgb(), main.btnColorOK.BackColor.ToArgb())
                       ' The second window has to take every option from what was saved by the
                       ' first.
                       main.Dispose()

                       Dim again = s.LogIn("alice", "secret")
                       Assert.False(again.ChkColor.Checked)
                       Assert.True(again.ChkFlag.Checked)
                       Assert.True(again.ChkReplace.Checked)
                       Assert.True(again.ChkDelete.Checked)
                       Assert.False(again.chkColumnFlag.Checked)
                       Assert.False(again.chkAutoFlag.Checked)
                       Assert.False(again.chkProgression.Checked)
                       Assert.False(again.chkTPS.Checked)
                       ' CTPS was never changed and stays on, and the TPS colour keeps its red
                       ' default.
                       Assert.True(again.chkCTPS.Checked)
                       Assert.Equal(Color.Blue.ToArgb(), again.btnColorOK.BackColor.ToArgb())
                       Assert.Equal(Color.Red.ToArgb(), again.btnColorTPS.BackColor.ToArgb())
                       Assert.False(again.showOptionsToolStripMenuItem.Checked)
                   End Using
               End Sub)
    End Sub
End Class
