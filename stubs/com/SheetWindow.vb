' The Excel stand-in's window: the active sheet's used range as a plain grid of values and fill
' colours, brought up to date a moment after the program writes to it.
Namespace Excel
    Friend Class SheetWindow
        Inherits Form

        Friend Dirty As Boolean = True
        Private ReadOnly app As Application
        ''' <summary>
        ''' The grid takes no input, unlike a real Excel window, and Redraw shows at most 200
        ''' columns and 5000 rows of the used range.
        ''' </summary>
        Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
        Private WithEvents timer As New Timer With {.Interval = 300, .Enabled = True}

        Friend Sub New(ByVal app As Application)
            Me.app = app
            Text = "Excel"
            Size = New Size(700, 500)
            Controls.Add(grid)
        End Sub

        Private Sub Redraw(sender As Object, e As EventArgs) Handles timer.Tick
            If Not Dirty OrElse Not Visible Then Return
            Dirty = False
            Dim sheet = app.ActiveSheet
            grid.Rows.Clear()
            grid.Columns.Clear()
            If sheet Is Nothing Then Return
            Text = "Excel - " & sheet.Book.Name & " [" & sheet.Name & "]"
            Dim used = sheet.UsedRange
            For c = 1 To Math.Min(used.Right, 200)
                grid.Columns.Add("C" & c, ColumnName(c))
            Next
            For r = 1 To Math.Min(used.Bottom, 5000)
                Dim row = grid.Rows(grid.Rows.Add())
                row.HeaderCell.Value = CStr(r)
                For c = 1 To grid.Columns.Count
                    Dim data = sheet.Cell(r, c, False)
                    If data Is Nothing Then Continue For
                    row.Cells(c - 1).Value = data.Value
                    If data.Fill.HasValue Then row.Cells(c - 1).Style.BackColor = ColorTranslator.FromOle(data.Fill.Value)
                    If data.Bold Then row.Cells(c - 1).Style.Font = New System.Drawing.Font(grid.Font, FontStyle.Bold)
                Next
            Next
        End Sub

        Private Shared Function ColumnName(ByVal c As Integer) As String
            Return If(c > 26, ColumnName((c - 1) \ 26), "") & ChrW(65 + (c - 1) Mod 26)
        End Function
    End Class
End Namespace
