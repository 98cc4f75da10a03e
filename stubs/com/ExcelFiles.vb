' Files of the Excel stand-in: .csv as text, .xls and .xlsx through NPOI, with values, bold and
' fill colours.
Imports System.IO
Imports NPOI.SS.UserModel
Imports NPOI.HSSF.UserModel
Imports NPOI.XSSF.UserModel

Namespace Excel
    Friend Module ExcelFiles
        Function Read(ByVal app As Application, ByVal path As String) As Workbook
            Dim book As New Workbook(app, IO.Path.GetFileName(path)) With {
                .Path = IO.Path.GetDirectoryName(path),
                .ReadOnly = (File.GetAttributes(path) And FileAttributes.ReadOnly) <> 0}
            ' Every CSV field is stored as text, so numbers and dates stay strings, unlike Excel,
            ' which converts them when it opens a .csv file.
            If IO.Path.GetExtension(path).ToLowerInvariant() = ".csv" Then
                Dim sheet As New Worksheet(book, IO.Path.GetFileNameWithoutExtension(path))
                Dim r = 1
                For Each line In File.ReadAllLines(path)
                    Dim c = 1
                    For Each field In SplitCsv(line)
                        sheet.SetValue(r, c, field)
                        c += 1
                    Next
                    r += 1
                Next
                book.Sheets.Add(sheet)
            Else
                Using stream = File.OpenRead(path)
                    Dim wb = WorkbookFactory.Create(stream)
                    For s = 0 To wb.NumberOfSheets - 1
                        Dim sheet As New Worksheet(book, wb.GetSheetName(s))
                        ' Only values are read; fill colours and bold in the file are dropped,
                        ' unlike Excel, which opens a workbook with its formatting.
                        For Each row As IRow In wb.GetSheetAt(s)
                            For Each cell In row.Cells
                                sheet.SetValue(row.RowNum + 1, cell.ColumnIndex + 1, ValueOf(cell, cell.CellType))
                            Next
                        Next
                        book.Sheets.Add(sheet)
                    Next
                End Using
            End If
            Return book
        End Function

        Private Function ValueOf(ByVal cell As ICell, ByVal type As CellType) As Object
            Select Case type
                ' Numeric cells give a Double even when formatted as dates, where Excel's Value
                ' gives a Date, and error cells give Nothing instead of Excel's error value.
                Case CellType.Numeric : Return cell.NumericCellValue
                Case CellType.String : Return cell.StringCellValue
                Case CellType.Boolean : Return cell.BooleanCellValue
                ' Only the cached result of a formula is kept, where Excel keeps the formula
                ' itself, so Write saves it back as a plain value.
                Case CellType.Formula : Return ValueOf(cell, cell.CachedFormulaResultType)
                Case Else : Return Nothing
            End Select
        End Function

        ' Fields split on commas; a quoted field keeps its commas and doubled quotes.
        Private Function SplitCsv(ByVal line As String) As List(Of String)
            Dim fields As New List(Of String)
            Dim current As New Text.StringBuilder
            Dim quoted = False
            For i = 0 To line.Length - 1
                Dim ch = line(i)
                If quoted Then
                    If ch = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                        current.Append(ch)
                        i += 1
                    ElseIf ch = """"c Then
                        quoted = False
                    Else
                        current.Append(ch)
                    End If
                ElseIf ch = """"c Then
                    quoted = True
                ElseIf ch = ","c Then
                    fields.Add(current.ToString())
                    current.Clear()
                Else
                    current.Append(ch)
                End If
            Next
            fields.Add(current.ToString())
            Return fields
        End Function

        ' Excel's file formats: 39 (Excel 5) and 56 (97-2003) as .xls, 51 as .xlsx, 6 as .csv; none
        ' goes by the file's extension.
        Sub Write(ByVal book As Workbook, ByVal path As String, ByVal format As Integer)
            Dim ext = IO.Path.GetExtension(path).ToLowerInvariant()
            If format = 6 OrElse (format = 0 AndAlso ext = ".csv") Then
                Dim sheet = book.ActiveSheet
                Dim used = sheet.UsedRange
                Dim lines As New List(Of String)
                For r = 1 To used.Bottom
                    Dim row = r
                    lines.Add(String.Join(",", Enumerable.Range(1, used.Right).Select(Function(c) Quote(sheet.GetValue(row, c)))))
                Next
                File.WriteAllLines(path, lines)
                Return
            End If
            Dim wb As IWorkbook = If(format = 51 OrElse (format = 0 AndAlso ext = ".xlsx"), New XSSFWorkbook(), CType(New HSSFWorkbook(), IWorkbook))
            Dim styles As New Dictionary(Of String, ICellStyle)
            For Each sheet In book.Sheets
                Dim target = wb.CreateSheet(sheet.Name)
                For Each kv In sheet.Used().OrderBy(Function(p) p.Key.Y).ThenBy(Function(p) p.Key.X)
                    Dim row = If(target.GetRow(kv.Key.Y - 1), target.CreateRow(kv.Key.Y - 1))
                    Dim cell = row.CreateCell(kv.Key.X - 1)
                    Dim v = kv.Value.Value
                    ' A Date or a Decimal falls through to text here, where Excel stores either as
                    ' a number.
                    If TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Long Then
                        cell.SetCellValue(CDbl(v))
                    ElseIf TypeOf v Is Boolean Then
                        cell.SetCellValue(CBool(v))
                    ElseIf v IsNot Nothing Then
                        cell.SetCellValue(CStr(v))
                    End If
                    If kv.Value.Fill.HasValue OrElse kv.Value.Bold Then cell.CellStyle = StyleFor(wb, styles, kv.Value)
                Next
            Next
            Using stream = File.Create(path)
                wb.Write(stream)
            End Using
        End Sub

        Private Function Quote(ByVal value As Object) As String
            Dim text = If(value Is Nothing, "", Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
            Return If(text.IndexOfAny({","c, """"c}) >= 0, """" & text.Replace("""", """""") & """", text)
        End Function

        Private Function StyleFor(ByVal wb As IWorkbook, ByVal styles As Dictionary(Of String, ICellStyle), ByVal data As CellData) As ICellStyle
            Dim key = data.Fill & "/" & data.Bold
            Dim style As ICellStyle = Nothing
            If styles.TryGetValue(key, style) Then Return style
            style = wb.CreateCellStyle()
            If data.Fill.HasValue Then
                Dim bgr = data.Fill.Value
                Dim rgb = New Byte() {CByte(bgr And &HFF), CByte((bgr >> 8) And &HFF), CByte((bgr >> 16) And &HFF)}
                If TypeOf wb Is XSSFWorkbook Then
                    DirectCast(style, XSSFCellStyle).SetFillForegroundColor(New XSSFColor(rgb))
                Else
                    style.FillForegroundColor = DirectCast(wb, HSSFWorkbook).GetCustomPalette().FindSimilarColor(rgb(0), rgb(1), rgb(2)).Indexed
                End If
                style.FillPattern = FillPattern.SolidForeground
            End If
            If data.Bold Then
                Dim f = wb.CreateFont()
                f.IsBold = True
                style.SetFont(f)
            End If
            styles(key) = style
            Return style
        End Function
    End Module
End Namespace
