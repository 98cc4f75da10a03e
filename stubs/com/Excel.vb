' Stand-in for Microsoft Excel, which the program drives late-bound through
' CreateObject("Excel.Application"). Only the members the program calls. Workbooks live in memory,
' are opened from and saved to .csv, .xls and .xlsx files (ExcelFiles.vb), and a visible
' application shows its active sheet in a plain window (SheetWindow.vb).
Namespace Excel
    Public Class Application
        ''' <summary>
        ''' Version is fixed in this stub, whereas Excel reports the version that is installed.
        ''' </summary>
        Public ReadOnly Property Version As String = "16.0"
        Public Property DisplayAlerts As Boolean = True
        Public Property WindowState As Integer
        Public ReadOnly Property Workbooks As Workbooks
        Private window As SheetWindow

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public Property Visible As Boolean
            Get
                Return window IsNot Nothing AndAlso window.Visible
            End Get
            Set(value As Boolean)
                If value AndAlso window Is Nothing Then window = New SheetWindow(Me)
                If window IsNot Nothing Then window.Visible = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Hwnd As Integer
            Get
                Return If(window Is Nothing, 0, window.Handle.ToInt32())
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.ActiveSheet)
            End Get
        End Property

        Public ReadOnly Property Sheets(ByVal index As Object) As Worksheet
            Get
                ' Only a 1-based number is accepted here; Excel's Sheets also takes a sheet name.
                Return ActiveWorkbook.Sheets(CInt(index) - 1)
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Every open workbook is dropped unsaved and DisplayAlerts is not consulted, whereas Excel
        ''' asks to save changed workbooks when alerts are on.
        ''' </summary>
        Public Sub Quit()
            If window IsNot Nothing Then window.Dispose()
            window = Nothing
            Workbooks.List.Clear()
            Workbooks.Active = Nothing
        End Sub

        Friend Sub Changed()
            If window IsNot Nothing Then window.Dirty = True
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable

        Friend ReadOnly List As New List(Of Workbook)
        Friend Active As Workbook
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        ''' <summary>
        ''' The template is ignored in this stub; Excel builds the new workbook from it when one is
        ''' given.
        ''' </summary>
        Public Function Add(Optional ByVal template As Object = Nothing) As Workbook
            Dim book As New Workbook(app, "Book" & (List.Count + 1))
            book.Sheets.Add(New Worksheet(book, "Sheet1"))
            Return Opened(book)
        End Function

        Public Function Open(ByVal filename As Object) As Workbook
            Return Opened(ExcelFiles.Read(app, CStr(filename)))
        End Function

        Private Function Opened(ByVal book As Workbook) As Workbook
            List.Add(book)
            Active = book
            app.Changed()
            Return book
        End Function

        ' The open workbook of that name; none throws, as Excel does.
        Default Public ReadOnly Property Item(ByVal name As Object) As Workbook
            Get
                ' Only names are matched; Excel's Workbooks.Item also takes a 1-based index
                ' number.
                Dim found = List.FirstOrDefault(Function(b) String.Equals(b.Name, CStr(name), StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then Throw New ArgumentException("Subscript out of range")
                Return found
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly Sheets As New List(Of Worksheet)
        Friend ActiveIndex As Integer
        Public Property Name As String
        Public Property Path As String = ""
        Public Property [ReadOnly] As Boolean

        Friend Sub New(ByVal app As Application, ByVal name As String)
            Me.App = app
            Me.Name = name
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Sheets(ActiveIndex)
            End Get
        End Property

        Public Sub SaveAs(ByVal filename As Object, Optional ByVal fileFormat As Object = Nothing)
            ExcelFiles.Write(Me, CStr(filename), If(TypeOf fileFormat Is Integer, CInt(fileFormat), 0))
            Name = IO.Path.GetFileName(CStr(filename))
            Path = IO.Path.GetDirectoryName(CStr(filename))
            App.Changed()
        End Sub

        ''' <summary>
        ''' saveChanges is ignored and the workbook is always dropped unsaved; Excel saves it first
        ''' when True is passed.
        ''' </summary>
        Public Sub Close(Optional ByVal saveChanges As Object = Nothing)
            App.Workbooks.List.Remove(Me)
            If App.Workbooks.Active Is Me Then App.Workbooks.Active = App.Workbooks.List.LastOrDefault()
            App.Changed()
        End Sub
    End Class

    ' One cell's content: its value, fill colour (BGR, as Interior.Color) and bold font.
    Friend Class CellData
        Public Value As Object
        Public Fill As Integer?
        Public Bold As Boolean
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxCols As Integer = 16384
        Friend ReadOnly Book As Workbook
        Friend Data As New Dictionary(Of Long, CellData)
        Friend SelRow As Integer = 1
        Friend SelCol As Integer = 1
        Public Property Name As String
        Public Property Visible As Object = True

        Friend Sub New(ByVal book As Workbook, ByVal name As String)
            Me.Book = book
            Me.Name = name
        End Sub

        Friend Shared Function Key(ByVal row As Integer, ByVal col As Integer) As Long
            Return CLng(row) * (MaxCols + 1) + col
        End Function

        Friend Function Cell(ByVal row As Integer, ByVal col As Integer, ByVal create As Boolean) As CellData
            Dim c As CellData = Nothing
            If Not Data.TryGetValue(Key(row, col), c) AndAlso create Then
                c = New CellData
                Data(Key(row, col)) = c
            End If
            Return c
        End Function

        Friend Sub Changed()
            Book.App.Changed()
        End Sub

        Friend Iterator Function Used() As IEnumerable(Of KeyValuePair(Of Point, CellData))
            For Each kv In Data
                If kv.Value.Value IsNot Nothing OrElse kv.Value.Fill.HasValue OrElse kv.Value.Bold Then
                    Yield New KeyValuePair(Of Point, CellData)(New Point(CInt(kv.Key Mod (MaxCols + 1)), CInt(kv.Key \ (MaxCols + 1))), kv.Value)
                End If
            Next
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols)
            End Get
        End Property

        ' An address ("B2", "IV5", "J:K"), or two cells or addresses for the corners.
        Public ReadOnly Property Range(ByVal first As Object, Optional ByVal last As Object = Nothing) As Range
            Get
                Dim a = Area(first)
                If last Is Nothing OrElse TypeOf last Is Reflection.Missing Then Return a
                Dim b = Area(last)
                Return New Range(Me, Math.Min(a.Top, b.Top), Math.Min(a.Left, b.Left), Math.Max(a.Bottom, b.Bottom), Math.Max(a.Right, b.Right))
            End Get
        End Property

        Private Function Area(ByVal address As Object) As Range
            If TypeOf address Is Range Then Return DirectCast(address, Range)
            Dim parts = CStr(address).Replace("$", "").Split(":"c)
            Dim a = Corner(parts(0), 1)
            Dim b = Corner(parts.Last(), MaxRows)
            Return New Range(Me, a.Y, a.X, b.Y, b.X)
        End Function

        ' "B2" gives column 2, row 2; "B" alone names the whole column.
        Private Shared Function Corner(ByVal text As String, ByVal wholeRow As Integer) As Point
            Dim letters = New String(text.TakeWhile(Function(c) Char.IsLetter(c)).ToArray())
            Dim digits = text.Substring(letters.Length)
            Return New Point(If(letters = "", If(wholeRow = 1, 1, MaxCols), ColumnOf(letters)), If(digits = "", wholeRow, CInt(digits)))
        End Function

        Friend Shared Function ColumnOf(ByVal letters As String) As Integer
            Dim n = 0
            For Each c In letters.ToUpperInvariant()
                n = n * 26 + (AscW(c) - 64)
            Next
            Return n
        End Function

        Public ReadOnly Property UsedRange As Range
            Get
                Dim cells = Used().Select(Function(kv) kv.Key).ToList()
                If cells.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, cells.Min(Function(p) p.Y), cells.Min(Function(p) p.X), cells.Max(Function(p) p.Y), cells.Max(Function(p) p.X))
            End Get
        End Property

        Public ReadOnly Property Rows As SheetRows
            Get
                Return New SheetRows(Me)
            End Get
        End Property

        Public ReadOnly Property Columns As SheetColumns
            Get
                Return New SheetColumns(Me)
            End Get
        End Property

        ' The copy goes before the sheet given (or first) and becomes the active sheet.
        Public Sub Copy(Optional ByVal before As Object = Nothing, Optional ByVal after As Object = Nothing)
            ' Excel copies the sheet into a new workbook when neither argument is given and places
            ' it after the sheet named by after; this stub ignores after and inserts into the same
            ' book.
            Dim copy As New Worksheet(Book, Name & " (2)")
            For Each kv In Data
                copy.Data(kv.Key) = New CellData With {.Value = kv.Value.Value, .Fill = kv.Value.Fill, .Bold = kv.Value.Bold}
            Next
            Dim at = If(TypeOf before Is Worksheet, Book.Sheets.IndexOf(DirectCast(before, Worksheet)), 0)
            Book.Sheets.Insert(at, copy)
            Book.ActiveIndex = at
            Changed()
        End Sub

        ' The clipboard's lines, one a cell, down from the selected cell.
        Public Sub Paste(Optional ByVal destination As Object = Nothing, Optional ByVal link As Object = Nothing)
            ' destination and link are ignored, and a tab stays inside the cell's text; Excel
            ' pastes at destination and spreads tab-separated text across columns.
            Dim text = Clipboard.GetText()
            Dim lines = text.Replace(vbCrLf, vbLf).Split(CChar(vbLf)).ToList()
            If lines.Count > 0 AndAlso lines.Last() = "" Then lines.RemoveAt(lines.Count - 1)
            For i = 0 To lines.Count - 1
                SetValue(SelRow + i, SelCol, lines(i))
            Next
        End Sub

        Friend Function GetValue(ByVal row As Integer, ByVal col As Integer) As Object
            Dim c = Cell(row, col, False)
            Return If(c Is Nothing, Nothing, c.Value)
        End Function

        ' An empty text empties the cell; a leading apostrophe keeps the rest as text.
        Friend Sub SetValue(ByVal row As Integer, ByVal col As Integer, ByVal value As Object)
            ' Text stays text here, whereas Excel turns text such as "123" assigned to Value into
            ' a number.
            If TypeOf value Is String AndAlso CStr(value).StartsWith("'") Then value = CStr(value).Substring(1)
            If TypeOf value Is String AndAlso CStr(value) = "" Then value = Nothing
            If value Is Nothing AndAlso Cell(row, col, False) Is Nothing Then Return
            Cell(row, col, True).Value = value
            Changed()
        End Sub

        Friend Sub ClearArea(ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            For Each k In Used().Where(Function(kv) kv.Key.Y >= top AndAlso kv.Key.Y <= bottom AndAlso kv.Key.X >= left AndAlso kv.Key.X <= right).Select(Function(kv) Key(kv.Key.Y, kv.Key.X)).ToList()
                Data.Remove(k)
            Next
            Changed()
        End Sub

        ' Removes columns left..right; the columns to their right shift left.
        Friend Sub DeleteColumns(ByVal left As Integer, ByVal right As Integer)
            Dim kept As New Dictionary(Of Long, CellData)
            Dim width = right - left + 1
            For Each kv In Used()
                If kv.Key.X < left Then kept(Key(kv.Key.Y, kv.Key.X)) = kv.Value
                If kv.Key.X > right Then kept(Key(kv.Key.Y, kv.Key.X - width)) = kv.Value
            Next
            Data = kept
            Changed()
        End Sub

        ' Sorts the used rows by the key columns given, each ascending (1) or descending (2): numbers by
        ' value before text, text without regard to case, empty cells last.
        Friend Sub SortRows(ByVal keys As List(Of KeyValuePair(Of Integer, Boolean)))
            Dim used = UsedRange
            Dim rows = Enumerable.Range(used.Top, used.Bottom - used.Top + 1).ToList()
            Dim ordered As IOrderedEnumerable(Of Integer) = Nothing
            For Each k In keys
                Dim col = k.Key, descending = k.Value
                Dim sortKey As Func(Of Integer, SortKey) = Function(r) New SortKey(GetValue(r, col))
                If ordered Is Nothing Then
                    ordered = If(descending, rows.OrderByDescending(sortKey), rows.OrderBy(sortKey))
                Else
                    ordered = If(descending, ordered.ThenByDescending(sortKey), ordered.ThenBy(sortKey))
                End If
            Next
            Dim moved As New Dictionary(Of Long, CellData)
            For Each kv In Data
                Dim r = CInt(kv.Key \ (MaxCols + 1))
                If r < used.Top OrElse r > used.Bottom Then moved(kv.Key) = kv.Value
            Next
            Dim target = used.Top
            For Each r In ordered
                For c = used.Left To used.Right
                    Dim cell = Me.Cell(r, c, False)
                    If cell IsNot Nothing Then moved(Key(target, c)) = cell
                Next
                target += 1
            Next
            Data = moved
            Changed()
        End Sub

        Private Class SortKey
            Implements IComparable

            ReadOnly Kind As Integer
            ReadOnly Number As Double
            ReadOnly Text As String

            Sub New(ByVal value As Object)
                Text = If(value Is Nothing, "", Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                Kind = If(Text = "", 2, If(Double.TryParse(Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Number), 0, 1))
            End Sub

            Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
                Dim o = DirectCast(obj, SortKey)
                If Kind <> o.Kind Then Return Kind.CompareTo(o.Kind)
                If Kind = 0 Then Return Number.CompareTo(o.Number)
                Return String.Compare(Text, o.Text, StringComparison.OrdinalIgnoreCase)
            End Function
        End Class
    End Class

    Public Class SheetRows
        Private ReadOnly sheet As Worksheet

        Friend Sub New(ByVal sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Worksheet.MaxRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal row As Object) As Range
            Get
                Return New Range(sheet, CInt(row), 1, CInt(row), Worksheet.MaxCols)
            End Get
        End Property
    End Class

    Public Class SheetColumns
        Private ReadOnly sheet As Worksheet

        Friend Sub New(ByVal sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ' Excel's Sort(Key1, Order1, Key2, Type, Order2, Key3, Order3, Header, ...): keys are ranges,
        ' orders 1 ascending and 2 descending; every used row is sorted.
        Public Sub Sort(Optional ByVal key1 As Object = Nothing, Optional ByVal order1 As Object = Nothing, Optional ByVal key2 As Object = Nothing,
                        Optional ByVal type As Object = Nothing, Optional ByVal order2 As Object = Nothing, Optional ByVal key3 As Object = Nothing,
                        Optional ByVal order3 As Object = Nothing, Optional ByVal header As Object = Nothing, Optional ByVal orderCustom As Object = Nothing,
                        Optional ByVal matchCase As Object = Nothing, Optional ByVal orientation As Object = Nothing, Optional ByVal sortMethod As Object = Nothing,
                        Optional ByVal dataOption1 As Object = Nothing)
            ' Header and the other options are ignored, so a header row is sorted with the data;
            ' Excel leaves it in place when Header is xlYes.
            Dim keys As New List(Of KeyValuePair(Of Integer, Boolean))
            For Each k In {New Object() {key1, order1}, New Object() {key2, order2}, New Object() {key3, order3}}
                If TypeOf k(0) Is Range Then keys.Add(New KeyValuePair(Of Integer, Boolean)(DirectCast(k(0), Range).Left, TypeOf k(1) Is Integer AndAlso CInt(k(1)) = 2))
            Next
            sheet.SortRows(keys)
        End Sub
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Top, Left, Bottom, Right As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            Me.Sheet = sheet
            Me.Top = top
            Me.Left = left
            Me.Bottom = bottom
            Me.Right = right
        End Sub

        ' The cell at row and column within this range: numbers, numeric text, or a column letter.
        Default Public Property Item(ByVal row As Object, Optional ByVal column As Object = Nothing) As Object
            Get
                Dim r = Top + CInt(row) - 1
                Dim c = Left + ColumnNumber(column) - 1
                Return New Range(Sheet, r, c, r, c)
            End Get
            Set(ByVal value As Object)
                DirectCast(Item(row, column), Range).Value = value
            End Set
        End Property

        ' A reference that names no column of the sheet throws, as Excel does.
        Private Shared Function ColumnNumber(ByVal column As Object) As Integer
            ' With no column, Excel counts a single index across the range row by row
            ' (Cells.Item(2) is B1); this stub treats it as a row in the first column.
            If column Is Nothing OrElse TypeOf column Is Reflection.Missing Then Return 1
            Dim text = CStr(column)
            Dim n = If(IsNumeric(text), CInt(text), If(text <> "" AndAlso text.All(Function(c) Char.IsLetter(c)), Worksheet.ColumnOf(text), 0))
            If n < 1 OrElse n > Worksheet.MaxCols Then Throw New ArgumentException("Invalid column reference: " & text)
            Return n
        End Function

        Private Iterator Function Points() As IEnumerable(Of Point)
            ' Only the first 100001 rows and 1001 columns are visited, so styling or setting Value
            ' on a whole column changes just that part; Excel changes every cell.
            For r = Top To Math.Min(Bottom, Top + 100000)
                For c = Left To Math.Min(Right, Left + 1000)
                    Yield New Point(c, r)
                Next
            Next
        End Function

        ' The first cell's value; an empty cell gives Nothing. Setting sets every cell.
        Public Property Value As Object
            Get
                ' For a range of more than one cell Excel returns a 2-D array; here only the
                ' top-left value comes back.
                Return Sheet.GetValue(Top, Left)
            End Get
            Set(ByVal v As Object)
                For Each p In Points()
                    Sheet.SetValue(p.Y, p.X, v)
                Next
            End Set
        End Property

        ' Set from a 2-D array, cut to the range's size.
        Public Property Value2 As Object
            Get
                Return Value
            End Get
            Set(ByVal v As Object)
                Dim a = TryCast(v, Array)
                If a Is Nothing OrElse a.Rank <> 2 Then
                    Value = v
                    Return
                End If
                For i = 0 To Math.Min(a.GetLength(0), Bottom - Top + 1) - 1
                    For j = 0 To Math.Min(a.GetLength(1), Right - Left + 1) - 1
                        Sheet.SetValue(Top + i, Left + j, a.GetValue(i, j))
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>
        ''' A new Range is made on each access, so this value is lost straight away; Excel applies
        ''' the alignment to the cells.
        ''' </summary>
        Public Property VerticalAlignment As Object

        Public ReadOnly Property Row As Integer
            Get
                Return Top
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Left
            End Get
        End Property

        Public ReadOnly Property Rows As Counter
            Get
                Return New Counter(Bottom - Top + 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Counter
            Get
                Return New Counter(Right - Left + 1)
            End Get
        End Property

        ' xlUp (-4162) or xlToLeft (-4159): to the edge of the block of filled cells, or past the
        ' empty cells to the next filled one (the first row or column when there is none).
        Public Function [End](ByVal direction As Object) As Range
            ' Any direction other than xlUp is handled as xlToLeft here; Excel also moves down
            ' (xlDown) and right (xlToRight).
            Dim up = CInt(direction) = -4162
            Dim filled As Func(Of Integer, Boolean) = Function(n) If(up, Sheet.GetValue(n, Left), Sheet.GetValue(Top, n)) IsNot Nothing
            Dim i0 = If(up, Top, Left)
            Dim i = i0
            If i > 1 AndAlso filled(i) AndAlso filled(i - 1) Then
                While i > 1 AndAlso filled(i - 1)
                    i -= 1
                End While
            Else
                i -= 1
                While i > 1 AndAlso Not filled(i)
                    i -= 1
                End While
                i = Math.Max(i, 1)
            End If
            Return If(up, New Range(Sheet, i, Left, i, Left), New Range(Sheet, Top, i, Top, i))
        End Function

        Public Function [Select]() As Boolean
            Sheet.SelRow = Top
            Sheet.SelCol = Left
            Return True
        End Function

        Public Function Clear() As Boolean
            Sheet.ClearArea(Top, Left, Bottom, Right)
            Return True
        End Function

        ' Whole columns shift the columns to their right left; any other range is emptied.
        Public Function Delete(Optional ByVal shift As Object = Nothing) As Boolean
            ' Whole rows and partial ranges are only emptied here and shift is ignored; Excel
            ' removes them and moves the remaining cells up or left.
            If Top = 1 AndAlso Bottom = Worksheet.MaxRows Then
                Sheet.DeleteColumns(Left, Right)
            Else
                Clear()
            End If
            Return True
        End Function

        Friend Sub Style(ByVal change As Action(Of CellData))
            For Each p In Points()
                change(Sheet.Cell(p.Y, p.X, True))
            Next
            Sheet.Changed()
        End Sub
    End Class

    Public Class Counter
        Public ReadOnly Property Count As Integer

        Friend Sub New(ByVal count As Integer)
            Me.Count = count
        End Sub
    End Class

    Public Class Interior
        Private ReadOnly range As Range
        ' Excel's first colour indexes, as BGR; -4142 (xlNone) clears the fill.
        Private Shared ReadOnly Palette As Integer() = {0, &H0, &HFFFFFF, &HFF, &HFF00, &HFF0000, &HFFFF, &HFF00FF, &HFFFF00}

        Friend Sub New(ByVal range As Range)
            Me.range = range
        End Sub

        Public Property Color As Object
            Get
                Dim c = range.Sheet.Cell(range.Top, range.Left, False)
                Return If(c Is Nothing OrElse Not c.Fill.HasValue, &HFFFFFF, c.Fill.Value)
            End Get
            Set(ByVal value As Object)
                Dim v = CInt(value)
                range.Style(Sub(c) c.Fill = v)
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Dim c = range.Sheet.Cell(range.Top, range.Left, False)
                ' A fill outside the eight listed colours gives -1 here, whereas Excel reports the
                ' nearest palette index.
                Return If(c Is Nothing OrElse Not c.Fill.HasValue, -4142, Array.IndexOf(Palette, c.Fill.Value))
            End Get
            Set(ByVal value As Object)
                Dim i = CInt(value)
                ' Only indexes 1 to 8 set a colour here; every other value clears the fill,
                ' although Excel's palette also gives colours for 9 to 56.
                range.Style(Sub(c) c.Fill = If(i > 0 AndAlso i < Palette.Length, Palette(i), CType(Nothing, Integer?)))
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(ByVal range As Range)
            Me.range = range
        End Sub

        Public Property Bold As Boolean
            Get
                Dim c = range.Sheet.Cell(range.Top, range.Left, False)
                Return c IsNot Nothing AndAlso c.Bold
            End Get
            Set(ByVal value As Boolean)
                range.Style(Sub(c) c.Bold = value)
            End Set
        End Property
    End Class
End Namespace
