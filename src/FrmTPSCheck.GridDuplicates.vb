Imports System.Security.Cryptography
Imports ICSharpCode
Imports ICSharpCode.SharpZipLib.Zip
Imports System.ComponentModel

Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form

#Region "BUTTONS"
    ''' <summary>
    ''' Toggles the screening. While a run is active the button reads "STOP", so a second click
    ''' arrives here through the DoEvents calls in the loop and only sets blStopChecking.
    ''' </summary>
    Private Sub StartduplicateDGWBatchProcessing()
        If checkduplicate.Text = "STOP" Then
            blStopChecking = True
            checkduplicate.Text = "START » "
            checkduplicate.BackColor = Color.Gainsboro

        ElseIf MsgBox("Is the mapping correct?", MsgBoxStyle.YesNo, "Desktop Checker") = MsgBoxResult.Yes Then
            Log("SCREENING SELECTED: [duplicate]")
            Log("##### START duplicate CHECKING (user: " & Data.User & ")")

            LockScreen(True)

            'DISABLE THE TAB
            tabTPS.Enabled = False
            tabMPS.Enabled = False

            'TESTING IF THERE ARE TWO IDENTICAL COLUMN SELECTED IN THE SELECTION
            'ALSO CHECKING IF THERE ARE DOUBLE VALUES SELECTED INTO THE LIST
            If dufirst.Text = dusecond.Text OrElse dufirst.Text = duthird.Text OrElse dufirst.Text = dufourth.Text OrElse _
            (dusecond.Text <> Nothing AndAlso (dusecond.Text = duthird.Text OrElse dusecond.Text = dufourth.Text)) OrElse _
            (duthird.Text <> Nothing AndAlso (dufourth.Text = duthird.Text)) Then
                MsgBox("At least two of the mapped fields refer to the same column." & vbCrLf & _
                "Please check the mapping.", MsgBoxStyle.Exclamation)
                Log("At least two of the mapped fields refer to the same column.")
            ElseIf txtcheckdup.Text <> 0 Then
                Dim innercounter, _
                startrow, stoprow, _
                dupCount As Integer
                Dim icollist(3) As Integer
                dupCount = 0
                blStopChecking = False
                checkduplicate.Text = "STOP"
                checkduplicate.BackColor = Color.Red
                TxtCheckNumber.Enabled = False

                Data.NumberCheck = txtcheckdup.Text  'use to access the number of duplicate to check.

                Log("Initialization")
                txtDupDisplay.Text = "Initializing..."
                ' Lets the label repaint before the sort and credit check, and lets a pending STOP
                ' click be handled.
                Application.DoEvents()

                'start at; a start row that is not a number is taken as 1
                If Not IsNumeric(txtrowstartdup.Text) Then txtrowstartdup.Text = "1"
                startrow = Max(0, Integer.Parse(txtrowstartdup.Text) - 1 + iRowIndexGap)

                'Stop
                stoprow = dataGridView.Rows.Count - 1

                '[1] Getting Column to check
                Log("# Getting columns to check")

                ' The first combo's index is the grid column, as its item 0 stands for column 0,
                ' while later combos hold "<None>" before that item, so their index is one above
                ' the grid column. In later combos, index 0 means no column.
                If dufirst.SelectedIndex >= 0 Then
                    Log("dufirst = " & dufirst.SelectedIndex)
                    icollist(0) = dufirst.SelectedIndex

                    ' A later column is used only if every earlier one is set. For example, with
                    ' the second combo empty, the third and fourth are ignored. A -1 entry ends
                    ' the column list for RowsAreTheSame.
                    If dusecond.SelectedIndex >= 1 Then
                        icollist(1) = dusecond.SelectedIndex - 1

                        If duthird.SelectedIndex >= 1 Then
                            icollist(2) = duthird.SelectedIndex - 1

                            If dufourth.SelectedIndex >= 1 Then
                                icollist(3) = dufourth.SelectedIndex - 1
                            Else
                                icollist(3) = -1
                            End If

                        Else
                            icollist(2) = -1
                            icollist(3) = -1

                        End If

                    Else
                        icollist(1) = -1
                        icollist(2) = -1
                        icollist(3) = -1

                    End If

                End If

                'IF FLAG BUT THERE'S NRO FLAG COLUMN, ADD IT CANNOT BE 2 COLUMNS!!
                'OTHERWISE THE DataBoundGridView won't sort !
                If chkColumnFlag.Checked AndAlso dataGridView.Columns.Contains("DupFlag") = False Then
                    Log("new flag column added")
                    dataGridView.Columns.Add("DupFlag", "Dup flag")
                End If

                Dim splitfilename() As String
                Dim sFileName As String
                splitfilename = Split(lblXLfilename.Text, "\")

                ' This is the text after the last "\", or the whole text if there is none. When
                ' the credit check returns False, nothing is compared and the display is cleared.
                sFileName = splitfilename(UBound(splitfilename))

                'TEST SINCE THIS woRKS ONLY IN BATCH PROCESSING
                If CheckDedupeCredits(sFileName, stoprow) = True Then

                    txtDupDisplay.Text = "Initializing..."

                    '[2] Sort DGW by the mapped columns

                    Log("sorting by column " & icollist(0) & " called " & dataGridView.Columns.Item(icollist(0)).HeaderText)
                    ' The comparison below only looks at consecutive rows, so rows that
                    ' RowsAreTheSame finds equal must sit next to each other: the sort is by the
                    ' cleaned values of every mapped column.
                    dataGridView.Sort(New DupRowComparer(Me, icollist))
                    Log("sorted")

                    '[3] Comparison
                    'For each row, compare it with the following rows that are equal to it
                    '     [flag the duplicate rows]
                    '     [flag the cell in the original rows]

                    Log("### Find duplicates")

                    'Store the identified duplicates
                    Dim dupdone As New Hashtable
                    Dim uniquerowsdone As New Hashtable

                    Dim sametopdup As Boolean
                    Dim dup_rowcounter As Integer
                    dup_rowcounter = 0

                    ' This is a hidden helper column used for the optional reorder. It is removed
                    ' in the Finally block, so each run adds it again.
                    If Not dataGridView.Columns.Contains("top") Then
                        dataGridView.Columns.Add("top", "Show on top")
                        dataGridView.Columns.Item("top").Visible = False
                    End If

                    Try
                        ' The stop flag is read only between groups of rows. A click is noticed
                        ' only after a DoEvents, which runs every hundredth row.
                        While Not blStopChecking And startrow < stoprow
                            'Next row
                            innercounter = startrow + 1

                            'flag unque row and next
                            FlagDGWdupCell(dataGridView, _
                                            startrow, _
                                            icollist, _
                                            False)

                            'Compare
                            sametopdup = False
                            ' Blank cells never match, so rows that are empty in any mapped column
                            ' are never marked as duplicates.
                            While RowsAreTheSame(dataGridView.Rows(startrow), dataGridView.Rows(innercounter), icollist)

                                '[If Same record then do the above]
                                '     [flag the duplicate row]
                                '     [flag the cell in the original rows]
                                sametopdup = True
                                'Flag dupe row cells 
                                FlagDGWdupCell(dataGridView, _
                                               innercounter, _
                                                icollist, _
                                                True, startrow)
                                ' The group number is dup_rowcounter + 1 because the counter is
                                ' only raised after the inner loop ends. For the third group, the
                                ' duplicates get "DUP (3 - Duplicate)" and the original gets "DUP
                                ' (3 - Original)".
                                dataGridView.Rows(innercounter).Cells("top").Value = "DUP (" & _
                                                                                                        dup_rowcounter + 1 & _
                                                                                                        " - Duplicate)"

                                ' Each duplicate row index is added once only, because the outer
                                ' loop resumes after the last duplicate it found. A repeated key
                                ' would make Hashtable.Add throw.
                                dupdone.Add(innercounter, _
                                               dataGridView.Rows(startrow))
                                uniquerowsdone.Add(innercounter, _
                                               dataGridView.Rows(innercounter))


                                dupCount = dupCount + 1

                                innercounter = innercounter + 1

                            End While

                            ' Only a row followed by at least one match is labelled as an
                            ' original. Rows without duplicates get a blank, which sorts below the
                            ' labels (Mono sorts an empty cell above them in descending order).
                            If sametopdup Then
                                dup_rowcounter += 1
                                dataGridView.Rows(startrow).Cells("top").Value = "DUP (" & _
                                                                                    dup_rowcounter & _
                                                                                    " - Original)"
                            Else
                                dataGridView.Rows(startrow).Cells("top").Value = " "
                            End If

                            'Move to the next non duped record
                            startrow = innercounter

                            'screen update
                            If startrow Mod 100 = 0 Then
                                ' startrow jumps over groups, so it can pass a multiple of 100
                                ' without stopping on it, and that progress update is skipped.
                                txtDupDisplay.Text = "" & startrow & " records scanned" & vbCrLf & _
                                                     "" & dupCount & " potential duplicates found"
                                Application.DoEvents()
                            End If

                        End While

                        Log("### End finding duplicates")

                        txtDupDisplay.Text = "Finalizing..."
                        ' This keeps a STOP click from being handled while the DoEvents calls
                        ' below run. The Finally block enables the button again.
                        checkduplicate.Enabled = False
                        Application.DoEvents()


                        '[4] Reorder
                        'Sort the DGW by the column flagged... 
                        'OK follow basic idea of "top" just need to look at what number

                        txtDupDisplay.Text = "Finalizing..." & vbCrLf & _
                            "Ordering list..."
                        Application.DoEvents()

                        If ChkReplace.Checked Then
                            ' In descending text order, "Original" sorts before "Duplicate" ("O"
                            ' comes after "D"), so each original appears above its duplicates.
                            ' Group numbers sort as text, so "DUP (9" comes before "DUP (10".
                            dataGridView.Sort(dataGridView.Columns("top"), ListSortDirection.Descending)

                        Else
                            ' Without the reorder, the grid is sorted by its first column instead
                            ' of the first mapped column.
                            dataGridView.Sort(dataGridView.Columns(0), ListSortDirection.Ascending)

                        End If

                        'CHECK IF CHECK COLUMN FLAG IS NEEDED
                        If chkColumnFlag.Checked Then

                            txtDupDisplay.Text = "Finalizing..." & vbCrLf & _
                                "Flagging Duplicate rows..."
                            Application.DoEvents()

                            FlagDGWColumnFlagDup(dataGridView, dupdone, uniquerowsdone)

                        End If

                        If dupCount > 1 Then
                            ' startrow is the index where the scan stopped, not a count of rows
                            ' that were compared.
                            txtDupDisplay.Text = "" & startrow & " records scanned" & vbCrLf & _
                                                     "" & dupCount & " potential duplicates found"
                        ElseIf dupCount = 1 Then
                            txtDupDisplay.Text = "" & startrow & " records scanned" & vbCrLf & _
                                                     "" & dupCount & " potential duplicate found"
                        Else
                            txtDupDisplay.Text = "" & startrow & " records scanned" & vbCrLf & _
                                                    "No potential duplicates found"
                        End If

                        If dupCount > 1 Then
                            MsgBox("" & startrow & " rows checked and " & dupCount & " potential duplicates found.")
                        ElseIf dupCount = 1 Then
                            MsgBox("" & startrow & " rows checked and 1 potential duplicate found.")
                        Else
                            MsgBox("" & startrow & " rows checked and no potential duplicates found.")
                        End If


                    Catch ex As Exception
                        MsgBox("An error occured during the duplicate screening process. The results might not be completely right.", _
                               MsgBoxStyle.Critical, _
                               "Error during duplicate screening process")
                        Log(ex.ToString)
                    Finally
                        'ENABLE THE STOP BUTTON
                        checkduplicate.Enabled = True
                        If dataGridView.Columns.Contains("top") Then
                            dataGridView.Columns.Remove("top")
                        End If
                    End Try
                Else
                    txtDupDisplay.Text = ""
                End If
            End If
        End If

        checkduplicate.Text = "START » "
        checkduplicate.BackColor = Color.Gainsboro
        LockScreen(False)

        'ENABLE THE TAB
        tabdup.Enabled = True
        tabTPS.Enabled = True
        tabMPS.Enabled = True
    End Sub

    ''' <summary>
    ''' returning the clean value
    ''' </summary>
    ''' <param name="cell">datagrid cell to clean</param>
    Private Function cleanDGWCellValue(cell As DataGridViewCell) As String
        ' Appending "" turns an empty cell value into an empty string, so null cells are treated
        ' as blank and never match.
        Dim tmp = CStr(cell.Value & "")
        'clean

        tmp = Trim((tmp))
        tmp = RemoveCharacters(tmp, " <>;,&'""", False)
        ' The comparison ignores case and surrounding spaces, so "Smith " and "SMITH" are equal.
        tmp = LCase(tmp)

        Return tmp
    End Function

    ''' <summary>
    ''' Orders grid rows by the cleaned values of the mapped columns, in order until -1.
    ''' </summary>
    Private Class DupRowComparer
        Implements IComparer

        Private ReadOnly frm As FrmTPSCheck
        Private ReadOnly iCols() As Integer

        Public Sub New(ByVal frm As FrmTPSCheck, ByVal iCols() As Integer)
            Me.frm = frm
            Me.iCols = iCols
        End Sub

        Private ReadOnly rowKeys As New Dictionary(Of Object, String())

        ' A row is compared many times during the sort, so its cleaned values are made once.
        Private Function RowKey(ByVal row As DataGridViewRow) As String()
            Dim sKey() As String = Nothing
            If Not rowKeys.TryGetValue(row, sKey) Then
                sKey = iCols.TakeWhile(Function(iCol) iCol <> -1).Select(Function(iCol) frm.cleanDGWCellValue(row.Cells(iCol))).ToArray()
                rowKeys.Add(row, sKey)
            End If
            Return sKey
        End Function

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim sKeyX() As String = RowKey(x)
            Dim sKeyY() As String = RowKey(y)
            For i As Integer = 0 To sKeyX.Length - 1
                Dim iOrder = String.CompareOrdinal(sKeyX(i), sKeyY(i))
                If iOrder <> 0 Then Return iOrder
            Next
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' Compares the mapped columns in order until it reaches -1. Every compared column must be
    ''' non-blank after cleaning and equal in both rows.
    ''' </summary>
    Private Function RowsAreTheSame(r1 As DataGridViewRow, r2 As DataGridViewRow, iCols() As Integer) As Boolean
        If cleanDGWCellValue(r1.Cells(iCols(0))) = cleanDGWCellValue(r2.Cells(iCols(0))) AndAlso _
           cleanDGWCellValue(r1.Cells(iCols(0))) <> "" Then
            If iCols(1) = -1 Then
                Return True
            Else

                If cleanDGWCellValue(r1.Cells(iCols(1))) = cleanDGWCellValue(r2.Cells(iCols(1))) AndAlso _
                    cleanDGWCellValue(r1.Cells(iCols(1))) <> "" Then
                    If iCols(2) = -1 Then
                        Return True
                    Else

                        If cleanDGWCellValue(r1.Cells(iCols(2))) = cleanDGWCellValue(r2.Cells(iCols(2))) AndAlso _
                            cleanDGWCellValue(r1.Cells(iCols(2))) <> "" Then
                            If iCols(3) = -1 Then
                                Return True
                            Else

                                If cleanDGWCellValue(r1.Cells(iCols(3))) = cleanDGWCellValue(r2.Cells(iCols(3))) AndAlso _
                                    cleanDGWCellValue(r1.Cells(iCols(3))) <> "" Then
                                    Return True
                                Else
                                    Return False
                                End If

                            End If
                        Else
                            Return False
                        End If

                    End If

                Else
                    Return False
                End If

            End If

        Else
            Return False

        End If

    End Function


#End Region

End Class
