' Marks worksheet rows as TPS or not TPS through a late-bound worksheet object and the form's
' option checkboxes, and provides small string-array lookups. FlagTPSCell works on one cell, given
' as a numeric column that it turns into a letter. FlagMPSCell spreads the same actions over a
' row's name, address and postcode columns through SetCellValue, CellValue and ColorCell. Both
' methods read the same checkboxes, colours and flag-column text boxes, and FlagTPSCell may set
' the shared blStopChecking to end a run.
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib.Core


Partial Public Class FrmTPSCheck
    Inherits System.Windows.Forms.Form


#Region " Flag, Colour and Replace TPS"
    ''' <summary>
    ''' Applies every checked action to one cell. sCol is a column number held as text and blTPS
    ''' chooses the TPS or not-TPS path. sFlag picks the label written to the flag column when auto
    ''' flag is on.
    ''' </summary>
    Private Sub FlagTPSCell(ByRef oApp As Object, ByVal sCol As String, ByVal sRow As String, ByVal blTPS As Boolean, Optional ByVal sFlag As String = Nothing)
        Dim sColLetter As String

        ' With no output action chosen, colouring is switched on so that each call leaves a
        ' visible mark; the checkbox stays set for later rows.
        If Not (ChkColor.Checked = True Or ChkFlag.Checked = True Or ChkReplace.Checked = True Or ChkDelete.Checked = True Or chkColumnFlag.Checked = True) Then
            ChkColor.Checked = True
        End If

        If blTPS Then
            Log("FLAG : " & sRow & "," & sCol & "  TPS", False)
        Else
            Log("FLAG : " & sRow & "," & sCol & "  NOT TPS", False)
        End If
        ' Cells are addressed by row and column letter, so the numeric column is converted to its
        ' letter first.
        sColLetter = NumberToLetter(Integer.Parse(sCol))

        ' Each action has its own Try, so one failing cell write does not skip the rest. Errors
        ' are dropped silently, but for the flag column's, which stop the run.
        Try
            If ChkColor.Checked Then
                If blTPS Then
                    oApp.Cells.Item(sRow, sColLetter).Interior.Color = RGB(colorTPS.R, colorTPS.G, colorTPS.B)
                Else
                    oApp.Cells.Item(sRow, sColLetter).Interior.Color = RGB(colorOK.R, colorOK.G, colorOK.B)
                End If
            ElseIf chkProgression.Checked Then
                ' This is reached only when colouring is off; with progression on, the cell's fill
                ' is cleared instead.
                oApp.Cells.Item(sRow, sColLetter).Interior.Colorindex = -4142 'Clear color
            End If
        Catch

        End Try

        Try
            ' Flag, Replace and Delete run in this order on the same cell, so when several are
            ' checked the later one wins. Flag then Replace leaves just "TPS", and Delete empties
            ' the cell whatever came before.
            If (ChkFlag.Checked And blTPS) Then
                oApp.Cells.Item(sRow, sColLetter).Value = "TPS" & oApp.Cells.Item(sRow, sColLetter).Value
            End If
        Catch

        End Try

        Try
            If (ChkReplace.Checked And blTPS) Then
                oApp.Cells.Item(sRow, sColLetter).Value = "TPS"
            End If
        Catch

        End Try

        Try
            If (ChkDelete.Checked And blTPS) Then
                oApp.Cells.Item(sRow, sColLetter).Value = Nothing
            End If
        Catch

        End Try

        Try
            If chkColumnFlag.Checked Then
                If blTPS Then
                    If chkAutoFlag.Checked Then
                        ' Auto flag maps the code to a label: "1" gives TPS, "2" CTPS and "3"
                        ' TPS/CTPS. Any other value, Nothing included, falls back to TPS.
                        Select Case sFlag
                            Case "1"
                                oApp.Cells.Item(sRow, txtTPSCol.Text).value = "TPS"
                            Case "2"
                                oApp.Cells.Item(sRow, txtTPSCol.Text).value = "CTPS"
                            Case "3"
                                oApp.Cells.Item(sRow, txtTPSCol.Text).value = "TPS/CTPS"
                            Case Else
                                oApp.Cells.Item(sRow, txtTPSCol.Text).value = "TPS"
                        End Select

                    Else
                        oApp.Cells.Item(sRow, txtTPSCol.Text).value = txtFlagText.Text
                    End If
                End If
            End If
        Catch ex As Exception
            ' The flag column cannot be written: the run stops, said once, so that its results
            ' are not taken as complete.
            Log("FLAG COLUMN: " & ex.ToString, False)
            If Not blStopChecking Then MsgBox("The flag column " & txtTPSCol.Text & " cannot be written.", MsgBoxStyle.Exclamation, sAppName)
            blStopChecking = True
        End Try

    End Sub

    ''' <summary>
    ''' Applies the same actions across a row's columns. The initial, first name and name columns
    ''' may be -1 when absent, while the address and postcode columns are always used. Unlike in
    ''' FlagTPSCell, no step is guarded, so a failing write ends the call.
    ''' </summary>
    Private Sub FlagMPSCell(ByRef oApp As Object, ByVal InitialCol As Integer, ByVal FirstnameCol As Integer, ByVal NameCol As Integer, _
        ByVal FullNameCol As Integer, ByVal AddressCol As Integer, ByVal PostcodeCol As Integer, ByVal sRow As String, ByVal blTPS As Boolean, Optional ByVal sFlag As String = "MPS")

        If Not (ChkColor.Checked = True Or ChkFlag.Checked = True Or ChkReplace.Checked = True Or ChkDelete.Checked = True Or chkColumnFlag.Checked = True) Then
            ChkColor.Checked = True
        End If

        If ChkFlag.Checked And blTPS Then
            ' Flag prefixes sFlag, which defaults to MPS, onto the address column's text.
            SetCellValue(CLng(sRow), CStr(AddressCol), sFlag & CellValue(CLng(sRow), AddressCol))
        End If

        If ChkReplace.Checked And blTPS Then
            ' Replace writes into the name column, or into the address column when there is no
            ' name column.
            If NameCol = -1 Then
                SetCellValue(CLng(sRow), CStr(AddressCol), sFlag)
            Else
                SetCellValue(CLng(sRow), CStr(NameCol), sFlag)
            End If
        End If

        If ChkDelete.Checked And blTPS Then
            ' Delete clears the whole row, not one cell; the flag column write and the colouring
            ' that follow still land on the cleared row.
            oApp.rows.item(sRow).clear()
        End If

        If chkColumnFlag.Checked And blTPS Then
            SetCellValue(CLng(sRow), txtTPSCol.Text, txtFlagText.Text)
        End If

        ' All used columns get the same colour: the TPS colour when blTPS is set, the OK colour
        ' otherwise.
        If ChkColor.Checked Then
            If blTPS Then
                If FirstnameCol <> -1 Then
                    ColorCell(CLng(sRow), FirstnameCol, RGB(colorTPS.R, colorTPS.G, colorTPS.B))
                End If
                If InitialCol <> -1 Then
                    ColorCell(CLng(sRow), InitialCol, RGB(colorTPS.R, colorTPS.G, colorTPS.B))
                End If
                If NameCol <> -1 Then
                    ColorCell(CLng(sRow), NameCol, RGB(colorTPS.R, colorTPS.G, colorTPS.B))
                End If
                ColorCell(CLng(sRow), AddressCol, RGB(colorTPS.R, colorTPS.G, colorTPS.B))
                ColorCell(CLng(sRow), PostcodeCol, RGB(colorTPS.R, colorTPS.G, colorTPS.B))
            Else
                If FirstnameCol <> -1 Then
                    ColorCell(CLng(sRow), FirstnameCol, RGB(colorOK.R, colorOK.G, colorOK.B))
                End If
                If InitialCol <> -1 Then
                    ColorCell(CLng(sRow), InitialCol, RGB(colorOK.R, colorOK.G, colorOK.B))
                End If
                If NameCol <> -1 Then
                    ColorCell(CLng(sRow), NameCol, RGB(colorOK.R, colorOK.G, colorOK.B))
                End If

                ColorCell(CLng(sRow), AddressCol, RGB(colorOK.R, colorOK.G, colorOK.B))
                ColorCell(CLng(sRow), PostcodeCol, RGB(colorOK.R, colorOK.G, colorOK.B))
            End If
        ElseIf chkProgression.Checked Then
            If FirstnameCol <> -1 Then
                ' With colouring off and progression on, -4142 is passed, the same value
                ' FlagTPSCell writes as ColorIndex to clear a fill.
                ColorCell(CLng(sRow), FirstnameCol, -4142)
            End If
            If InitialCol <> -1 Then
                ColorCell(CLng(sRow), InitialCol, -4142)
            End If
            If NameCol <> -1 Then
                ColorCell(CLng(sRow), NameCol, -4142)
            End If
            ColorCell(CLng(sRow), AddressCol, -4142)
            ColorCell(CLng(sRow), PostcodeCol, -4142)
        End If

    End Sub
#End Region

#Region " Array Functions"
    ''' <summary>
    ''' A linear scan that stops at the first equal entry. The UBound check keeps an empty array,
    ''' whose upper bound is -1, from being read.
    ''' </summary>
    Private Function IsInArray(ByVal sValue As String, ByVal arrList() As String) As Boolean
        Dim bFound As Boolean = False
        Dim i As Integer = 0

        If UBound(arrList) >= 0 Then
            While i <= UBound(arrList) And bFound = False
                If sValue = arrList(i) Then
                    bFound = True
                End If
                i = i + 1
            End While


        End If

        Return bFound
    End Function

    ''' <summary>
    ''' Uses the same scan as IsInArray but returns the position. i is raised after a match too, so
    ''' the result is i - 1: a match at index 2 leaves i at 3 and returns 2. An absent value gives
    ''' -1.
    ''' </summary>
    Private Function LocationInArray(ByVal sValue As String, ByVal arrList() As String) As Long
        Dim bFound As Boolean = False
        Dim i As Integer = 0

        If UBound(arrList) >= 0 Then
            While i <= UBound(arrList) And bFound = False
                If sValue = arrList(i) Then
                    bFound = True
                End If
                i = i + 1
            End While


        End If

        If bFound Then
            Return i - 1
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Finds the first entry that, lowercased, equals one of three forms. These are the index
    ''' alone, the index joined by an underscore to the surname (or to the initial when the surname
    ''' is empty), or the index followed by a literal "_*".
    ''' </summary>
    Private Function LocationInArrayFirstnames(ByVal sIndex As String, ByVal arrList() As String, ByVal sInitial As String, ByVal sSurname As String) As Long
        Dim bFound As Boolean = False
        Dim i As Integer = 0


        sIndex = LCase(sIndex)

        Dim sLabel1 As String = sIndex
        Dim sLabel2 As String = sIndex & "_*"
        Dim sMatch As String = Nothing

        If Len(sInitial) <> 0 Then
            sLabel1 = sIndex & "_" & LCase(sInitial)
        End If

        ' The surname overrides the initial: index "John", initial "A" and surname "Smith" give
        ' "john_smith", and "john_a" is never tried.
        If Len(sSurname) <> 0 Then
            sLabel1 = sIndex & "_" & LCase(sSurname)
        End If

        If UBound(arrList) >= 0 Then
            While i <= UBound(arrList) And bFound = False
                sMatch = LCase(arrList(i))

                If sMatch = sIndex OrElse sMatch = sLabel1 OrElse sMatch = sLabel2 Then
                    bFound = True
                Else
                    ' Here i is raised only on a miss, so it already holds the match position:
                    ' {"mary", "JOHN_*"} with index "john" returns 1.
                    i = i + 1
                End If


            End While
        End If


        If bFound Then
            Return i
        Else
            Return -1
        End If
    End Function

#End Region


End Class
