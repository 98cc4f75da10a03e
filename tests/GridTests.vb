Imports System.IO

Public Class GridTests
    Const Accounts As String = "alice;secret;1;100;40;0;0" & vbLf
    Const Register As String = "01632960001;1" & vbLf & "01632960002;2" & vbLf & "01632960003;3" & vbLf

    Public Shared Function TempFile(ByVal name As String, ByVal text As String) As String
        Dim dir = Path.Combine(Path.GetTempPath(), "grid-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, name), text)
        Return Path.Combine(dir, name)
    End Function

    <Fact>
    Public Sub OpenCsvAndOtherTextInTheGrid()
        Ui.Run(Sub()
                   Ui.ResetSettings()
                   Dim csv = TempFile("people.csv", "Name,Phone" & vbLf & """Smith, John"",01632960001" & vbLf & "Jones,01632 960009" & vbLf)
                   Using s As New Lookup(Accounts, Register), a As New Answers(Function(f, t) If(t = "Open", csv, Nothing))
                       Dim main = s.LogIn("alice", "secret")
                       main.chkHeaders.Checked = True
                       main.importIntoDatagridToolStripMenuItem.PerformClick()
                       Assert.Contains("Data successfully imported!", a.Said)
                       Dim g = main.dataGridView
                       Assert.Equal({"#", "Name", "Phone"}, g.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
                       Assert.Equal({"1", "Smith, John", "01632960001"}, g.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))
                       Assert.Equal("2", g.Rows(1).Cells(0).Value)
                       Assert.Equal({"", "Name", "Phone"}, main.txtColAddress.Items.Cast(Of String)())
                       Assert.Equal("2", main.TxtCheckNumber.Text)
                       main.chkHeaders.Checked = False
                       Assert.Equal("Name", g.Rows(0).Cells(1).Value)
                       Assert.Equal("Column2", g.Columns(2).HeaderText)
                   End Using
               End Sub)
    End Sub
End Class
