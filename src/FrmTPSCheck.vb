' Declares the window's controls and a few working fields, and adds two behaviours to the grid.
' The grid's SortCompare event is routed to DataGridView_SortCompare. That handler replaces the
' default ordering only for pairs of cells that both parse as integers. checkColFlag walks the
' grid's columns and can give a column headed "MPS flag" or "TPS flag" a fixed Name, so that it
' can be found by that Name in the Columns collection. Both routines share the dataGridView
' control, and checkColFlag also reads the chkHeaders checkbox; it does nothing unless the grid
' has columns and that box is ticked.
#Region "Imports"
Imports System.Globalization
#End Region

Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

    'Required for Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Declare Variables
    Friend WithEvents picAdvert As System.Windows.Forms.Label
    ''' <summary>
    ''' Members declared WithEvents can have their events bound by Handles clauses, which is how
    ''' dataGridView's SortCompare event reaches the handler further down; plain fields such as
    ''' lblInColumn cannot be bound this way.
    ''' </summary>
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtColFirstname As System.Windows.Forms.ComboBox
    Friend WithEvents chkCTPS As System.Windows.Forms.CheckBox
    Friend WithEvents chkTPS As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoFlag As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The grid whose sorting is customised by DataGridView_SortCompare and whose columns
    ''' checkColFlag inspects and may rename.
    ''' </summary>
    Friend WithEvents dataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents panelSingleTPS As System.Windows.Forms.Panel
    Friend WithEvents panelBatchTPS As System.Windows.Forms.Panel
    Friend WithEvents PanelOptions As System.Windows.Forms.Panel
    Friend WithEvents MenuOpenData As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenFileWithExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenActiveSheetInExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileWithDesktopCheckerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelServices As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents PanelLine3 As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblTPSCreditsBalance As System.Windows.Forms.Label
    Friend WithEvents LblCredits As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents PanelOpenFile As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnSaveGrid As System.Windows.Forms.Button
    ''' <summary>
    ''' checkColFlag reads this box and returns at once when it is unchecked, so no header text is
    ''' examined in that case.
    ''' </summary>
    Friend WithEvents chkHeaders As System.Windows.Forms.CheckBox
    Friend WithEvents btnLink As System.Windows.Forms.Button
    Friend WithEvents lblXLfilename As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnOpenFile As System.Windows.Forms.Button
    Friend WithEvents PanelMPS As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblMpsCreditsBalance As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents PanelDedupe As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents PanelHeader As System.Windows.Forms.Panel
    Friend WithEvents PanelMenu As System.Windows.Forms.Panel
    Friend WithEvents menuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents fileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents openFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents openActiveSheetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents importIntoDatagridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportDataGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents exitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents showOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents showTipsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents changeCellColoursToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents debugModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clearExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents onlineHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents firewallInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents aboutLanritixToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miniToolStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PanelLineTop As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Dim colorOK As Color                                        'Color Variable to determine the font color of the Ok messages
    Dim colorTPS As Color                                       'Color Variable to determine the font color of the TPS messages
    Dim mouseOffset As Point
    Private arrHeaders() As String                              'Array to store the headers
    Private arrColumns() As String                              'Array to store the columns
    Public dgClean As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Typed as Object, so any member calls made on these two fields are late bound and resolved
    ''' only at run time.
    ''' </summary>
    Dim oXL As Object
    Dim oWS As Object
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ChkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents txtFlagText As System.Windows.Forms.TextBox
    Friend WithEvents btnColorTPS As System.Windows.Forms.Button
    Friend WithEvents btnColorOK As System.Windows.Forms.Button
    Friend WithEvents txtTPSCol As System.Windows.Forms.TextBox
    Friend WithEvents chkColumnFlag As System.Windows.Forms.CheckBox
    Friend WithEvents ChkReplace As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFlag As System.Windows.Forms.CheckBox
    Friend WithEvents ChkColor As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgression As System.Windows.Forms.CheckBox
    Friend WithEvents tabMPS As Dotnetrix.Controls.TabPageEX
    Friend WithEvents lblInitial As System.Windows.Forms.Label
    Friend WithEvents txtColInitial As System.Windows.Forms.ComboBox
    Friend WithEvents btnMPSCheck As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtRowStart As System.Windows.Forms.TextBox
    Friend WithEvents txtColPostcode As System.Windows.Forms.ComboBox
    Friend WithEvents txtColAddress As System.Windows.Forms.ComboBox
    Friend WithEvents txtColName As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtCheckMPS As System.Windows.Forms.TextBox
    Friend WithEvents txtMPSChecked As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tabTPS As Dotnetrix.Controls.TabPageEX
    Friend WithEvents TxtPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents LblResult As System.Windows.Forms.Label
    Friend WithEvents btnManualCheck As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtRowStartTPS As System.Windows.Forms.TextBox
    Friend WithEvents cmbTelephone As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtCheckNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtChecked As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btntpsCheck As System.Windows.Forms.Button
    Friend WithEvents tabdup As Dotnetrix.Controls.TabPageEX
    Friend WithEvents dusecond As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents checkduplicate As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtrowstartdup As System.Windows.Forms.TextBox
    Friend WithEvents dufourth As System.Windows.Forms.ComboBox
    Friend WithEvents duthird As System.Windows.Forms.ComboBox
    Friend WithEvents dufirst As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtcheckdup As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TabControlEX1 As Dotnetrix.Controls.TabControlEX
    Friend WithEvents chkCopy As System.Windows.Forms.CheckBox
    Friend WithEvents txtDupDisplay As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents saveFD As System.Windows.Forms.SaveFileDialog

    Friend lblInColumn As System.Windows.Forms.Label

    ''' <summary>
    ''' Imports the user32 SetForegroundWindow function so it can be called like an ordinary method
    ''' of this class; it returns an Integer result from the native call.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer


    'https://msdn.microsoft.com/en-us/library/system.windows.forms.datagridview.sortcompare(v=vs.110).aspx
    'Sorting the dataGridView by progression and counter is always a bit off.
    'The following procedure compares the two cell values numerically when both of them are whole numbers.
    Private Sub DataGridView_SortCompare(sender As Object, e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles dataGridView.SortCompare
        ' Runs once for each pair of cells the grid compares while sorting. When both values parse
        ' as Int32 the pair is ordered numerically; otherwise the handler leaves Handled False and
        ' the grid compares the values itself. For example, "9" and "10" give num1 = 9 and num2 =
        ' 10, so SortResult is -1 and 9 sorts first, whereas text order would put "10" first.
        ' Decimals, blanks and numbers outside the Int32 range such as "99999999999" fail
        ' TryParse, so in a mixed column some pairs are compared numerically and others by the
        ' default rule.
        Dim num1 As Integer
        Dim num2 As Integer

        'If either of the values to compare is nothing, leave the default sorting
        If (IsNothing(e.CellValue1) Or IsNothing(e.CellValue2)) Then Exit Sub

        'try to convert both to a numeric value
        If Integer.TryParse(e.CellValue1.ToString, num1) AndAlso Integer.TryParse(e.CellValue2.ToString, num2) Then
            ' Returning 0 tells the grid the two rows are equal for this column, so their relative
            ' order is left to the grid.
            If num1 = num2 Then
                e.SortResult = 0
            ElseIf num2 > num1 Then
                ' A negative result places CellValue1 first. The grid applies the sort direction
                ' itself, so this comparison always answers for ascending order.
                e.SortResult = -1
            Else
                ' The remaining case is num1 > num2. For example, 12 against 3 gives 1, so the row
                ' holding 12 sorts after the row holding 3.
                e.SortResult = 1
            End If
            ' Without this flag the grid ignores SortResult and falls back to its own comparison,
            ' so the numeric result above would be lost.
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Can be called from outside the form. It prompts once for every column whose header text
    ''' matches exactly. A Yes answer gives that column a fixed Name, while its visible HeaderText
    ''' stays unchanged. A No answer leaves the Name as it was. Because each matching column gets
    ''' its own prompt, two columns with the same header can both be given the same Name.
    ''' </summary>
    Public Sub checkColFlag()
        ' With an empty grid there is nothing to inspect, and no prompt is shown.
        If dataGridView.Columns.Count = 0 Then Exit Sub
        ' Header text is only examined when the headers box is ticked; otherwise the method
        ' returns without touching any column.
        If chkHeaders.Checked = False Then Exit Sub

        'Check each column
        For Each col As DataGridViewColumn In dataGridView.Columns
            ' Under the default Option Compare Binary this = test is case-sensitive, so a header
            ' such as "MPS Flag" or "mps flag" does not match.
            If col.HeaderText = "MPS flag" Then
                ' The MsgBox call blocks until the user answers. Only an explicit Yes leads to the
                ' rename; closing the box any other way counts as No.
                If MsgBoxResult.Yes = MsgBox("A column called ""MPS flag"" has been detected. Do you want to use it for the next MPS flags? By answering no, a new column will be created if you want to flag a MPS record in a new column.", MsgBoxStyle.YesNo) Then
                    ' Only the Name changes, so the column still shows "MPS flag" in its header
                    ' while being addressable as "MPSflag".
                    col.Name = "MPSflag"
                End If
            End If

            ' This is a separate If rather than ElseIf, but a header cannot equal both strings, so
            ' each column raises at most one of the two prompts.
            If col.HeaderText = "TPS flag" Then
                ' The same Yes/No rule applies as for the MPS column: the rename happens only on
                ' Yes.
                If MsgBoxResult.Yes = MsgBox("A column called ""TPS flag"" has been detected. Do you want to use it for the next TPS flags? By answering no, a new column will be created if you want to flag a TPS record in a new column.", MsgBoxStyle.YesNo) Then
                    ' The visible header remains "TPS flag"; only the Name used for lookup becomes
                    ' "TPSflag".
                    col.Name = "TPSflag"
                End If
            End If
        Next
    End Sub

End Class
