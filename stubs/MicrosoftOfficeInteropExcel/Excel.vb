' Stand-in for Microsoft.Office.Interop.Excel (Excel driven through COM), with the members the
' program calls. There is no Excel here: a workbook lives in memory, Workbooks.Open reads an
' .xlsx (values and number formats) and SaveAs writes one through the Open XML SDK
' (DocumentFormat.OpenXml), with the cells' number formats and fitted column widths; a cell's Text
' shows a number under a date format as the date; ExportAsFixedFormat writes the sheets' text as a
' one-font PDF. Visible and DisplayAlerts are kept but show nothing.
Imports System.Globalization
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlWorkbookDefault = 51
        xlOpenXMLWorkbook = 51
        xlExcel8 = 56
    End Enum

    Public Enum XlFixedFormatType
        xlTypePDF = 0
        xlTypeXPS = 1
    End Enum

    Public Class Application
        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Friend Property ActiveWorkbook As Workbook

        ''' <summary>The first sheet of the workbook last added or opened.</summary>
        Public ReadOnly Property ActiveSheet As Object
            Get
                ' This is always the first sheet here, unlike Excel, where the active sheet
                ' follows activation and becomes a sheet just added by Sheets.Add.
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.Worksheets(1))
            End Get
        End Property

        Public Sub Quit()
            ' This drops every workbook without saving or prompting, and DisplayAlerts is not
            ' consulted; Excel asks about unsaved workbooks when alerts are on.
            Workbooks.Items.Clear()
            ActiveWorkbook = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly _app As Application
        Friend ReadOnly Items As New List(Of Workbook)

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>A new workbook holding one empty sheet, as Excel starts one.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim book As New Workbook(_app)
            book.Worksheets.Add()
            Return Track(book)
        End Function

        ''' <summary>The sheets, cell values and number formats of an .xlsx file.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Dim book As New Workbook(_app)
            ' UpdateLinks and ReadOnly are ignored, and only .xlsx packages can be read, whereas
            ' Excel also opens .xls, .csv and other formats and honours ReadOnly.
            Using doc = SpreadsheetDocument.Open(Filename, False)
                Dim part = doc.WorkbookPart
                Dim sharedStrings = part.SharedStringTablePart?.SharedStringTable?.Elements(Of X.SharedStringItem)().Select(Function(s) s.InnerText).ToList()
                Dim formats = StyleFormats(part.WorkbookStylesPart?.Stylesheet)
                For Each s In part.Workbook.Descendants(Of X.Sheet)()
                    Dim sheet = book.Worksheets.Add(After:=book.Worksheets.Count)
                    sheet.Name = s.Name
                    Dim wsPart = CType(part.GetPartById(s.Id), WorksheetPart)
                    For Each c In wsPart.Worksheet.Descendants(Of X.Cell)()
                        Dim row As Integer, col As Integer
                        ParseReference(c.CellReference, row, col)
                        sheet.SetValue(row, col, ReadCell(c, sharedStrings))
                        If c.StyleIndex IsNot Nothing AndAlso c.StyleIndex.Value < formats.Count Then sheet.Entry(row, col).NumberFormat = formats(CInt(c.StyleIndex.Value))
                    Next
                Next
            End Using
            book.Saved = True
            Return Track(book)
        End Function

        Private Function Track(book As Workbook) As Workbook
            Items.Add(book)
            _app.ActiveWorkbook = book
            Return book
        End Function

        ' Built-in number format ids as Excel shows them in English (14 and 22 follow the system's date order there).
        Private Shared ReadOnly BuiltInFormats As New Dictionary(Of UInteger, String) From {
            {1UI, "0"}, {2UI, "0.00"}, {3UI, "#,##0"}, {4UI, "#,##0.00"}, {9UI, "0%"}, {10UI, "0.00%"}, {14UI, "m/d/yyyy"}, {15UI, "d-mmm-yy"}, {16UI, "d-mmm"},
            {17UI, "mmm-yy"}, {18UI, "h:mm AM/PM"}, {19UI, "h:mm:ss AM/PM"}, {20UI, "h:mm"}, {21UI, "h:mm:ss"}, {22UI, "m/d/yyyy h:mm"}, {49UI, "@"}}

        ''' <summary>The number format of each cell style, by style index (Nothing for General).</summary>
        Private Shared Function StyleFormats(styles As X.Stylesheet) As List(Of String)
            Dim custom = If(styles?.NumberingFormats?.Elements(Of X.NumberingFormat)(), Enumerable.Empty(Of X.NumberingFormat)()).ToDictionary(Function(f) f.NumberFormatId.Value, Function(f) f.FormatCode.Value)
            Dim result As New List(Of String)
            For Each xf In If(styles?.CellFormats?.Elements(Of X.CellFormat)(), Enumerable.Empty(Of X.CellFormat)())
                Dim id = If(xf.NumberFormatId Is Nothing, 0UI, xf.NumberFormatId.Value)
                Dim code As String = Nothing
                If Not custom.TryGetValue(id, code) Then BuiltInFormats.TryGetValue(id, code)
                result.Add(code)
            Next
            Return result
        End Function

        Private Shared Function ReadCell(c As X.Cell, sharedStrings As List(Of String)) As Object
            If c.DataType IsNot Nothing Then
                Dim kind = c.DataType.Value
                If kind = X.CellValues.SharedString Then Return sharedStrings(Integer.Parse(c.CellValue.Text, CultureInfo.InvariantCulture))
                If kind = X.CellValues.InlineString Then Return c.InlineString?.InnerText
                If kind = X.CellValues.Boolean Then Return c.CellValue?.Text = "1"
                If kind <> X.CellValues.Number Then Return c.CellValue?.Text
            End If
            If c.CellValue Is Nothing Then Return Nothing
            Dim number As Double
            If Double.TryParse(c.CellValue.Text, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return number
            Return c.CellValue.Text
        End Function

        Friend Shared Sub ParseReference(reference As String, ByRef row As Integer, ByRef col As Integer)
            col = 0
            Dim i As Integer = 0
            While i < reference.Length AndAlso Char.IsLetter(reference(i))
                col = col * 26 + (AscW(Char.ToUpperInvariant(reference(i))) - AscW("A"c) + 1)
                i += 1
            End While
            row = Integer.Parse(reference.Substring(i), CultureInfo.InvariantCulture)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application

        Friend Sub New(app As Application)
            Me.App = app
            Worksheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Worksheets As Sheets
        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property
        Public Property Saved As Boolean

        ''' <summary>Writes the workbook as .xlsx, whatever the extension asked for.</summary>
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing)
            ' An existing file is deleted with no prompt, even when DisplayAlerts is True, and
            ' Password, WriteResPassword, ReadOnlyRecommended and CreateBackup are ignored; Excel
            ' asks before overwriting when alerts are on and applies the passwords.
            If File.Exists(CStr(Filename)) Then File.Delete(CStr(Filename))
            Using doc = SpreadsheetDocument.Create(CStr(Filename), SpreadsheetDocumentType.Workbook)
                Dim part = doc.AddWorkbookPart()
                part.Workbook = New X.Workbook()
                Dim formats As New List(Of String) From {"General"}
                Dim sheets = part.Workbook.AppendChild(New X.Sheets())
                Dim id As UInteger = 1
                For Each ws As Worksheet In Worksheets
                    Dim wsPart = part.AddNewPart(Of WorksheetPart)()
                    wsPart.Worksheet = ws.ToOpenXml(formats)
                    sheets.Append(New X.Sheet() With {.Id = part.GetIdOfPart(wsPart), .SheetId = id, .Name = ws.Name})
                    id += 1UI
                Next
                part.AddNewPart(Of WorkbookStylesPart)().Stylesheet = BuildStylesheet(formats)
            End Using
            Saved = True
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            ' Without a Filename, nothing is saved even when SaveChanges is True, and an omitted
            ' SaveChanges never prompts; Excel would save to the workbook's own file or ask.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) AndAlso Filename IsNot Nothing Then SaveAs(Filename)
            App.Workbooks.Items.Remove(Me)
            If App.ActiveWorkbook Is Me Then App.ActiveWorkbook = App.Workbooks.Items.LastOrDefault()
        End Sub

        ''' <summary>Each sheet's cell text, tab-separated by row, as a PDF of Courier pages.</summary>
        Public Sub ExportAsFixedFormat([Type] As XlFixedFormatType, Optional Filename As Object = Nothing, Optional Quality As Object = Nothing,
                                       Optional IncludeDocProperties As Object = Nothing, Optional IgnorePrintAreas As Object = Nothing)
            ' XPS is refused here, although Excel writes it; Quality, IncludeDocProperties and
            ' IgnorePrintAreas are ignored.
            If [Type] <> XlFixedFormatType.xlTypePDF Then Throw New NotSupportedException("Only PDF is written.")
            Dim lines As New List(Of String)
            For Each ws As Worksheet In Worksheets
                lines.Add(ws.Name)
                lines.AddRange(ws.TextLines())
                lines.Add("")
            Next
            File.WriteAllBytes(CStr(Filename), TextPdf.Build(lines.Select(Function(l) l.Replace(vbTab, "  ")).ToList(), "BT /F1 8 Tf 10 TL 30 810 Td"))
        End Sub

        ' Number formats after "General" get ids from 164, as custom formats do; "@" is built-in 49.
        Private Shared Function BuildStylesheet(formats As List(Of String)) As X.Stylesheet
            Dim numFmts As New X.NumberingFormats()
            Dim xfs As New X.CellFormats(New X.CellFormat() With {.NumberFormatId = 0UI})
            For i = 1 To formats.Count - 1
                Dim fmtId As UInteger = If(formats(i) = "@", 49UI, CUInt(163 + i))
                If fmtId <> 49UI Then numFmts.Append(New X.NumberingFormat() With {.NumberFormatId = fmtId, .FormatCode = formats(i)})
                xfs.Append(New X.CellFormat() With {.NumberFormatId = fmtId, .ApplyNumberFormat = True})
            Next
            Dim sheet As New X.Stylesheet()
            If numFmts.HasChildren Then sheet.Append(numFmts)
            sheet.Append(New X.Fonts(New X.Font()),
                         New X.Fills(New X.Fill(New X.PatternFill() With {.PatternType = X.PatternValues.None}),
                                     New X.Fill(New X.PatternFill() With {.PatternType = X.PatternValues.Gray125})),
                         New X.Borders(New X.Border()),
                         New X.CellStyleFormats(New X.CellFormat()),
                         xfs)
            Return sheet
        End Function
    End Class

    ''' <summary>A workbook's sheets, numbered from 1 or found by name.</summary>
    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly _book As Workbook
        Private ReadOnly _items As New List(Of Worksheet)

        Friend Sub New(book As Workbook)
            _book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                ' A missing name or number throws a .NET exception here (InvalidOperationException
                ' or ArgumentOutOfRangeException), where Excel raises a COM error.
                If TypeOf Index Is String Then Return _items.First(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return _items(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>A new sheet placed before or after the given one (a sheet or its number), else first.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional [Type] As Object = Nothing) As Worksheet
            Dim sheet As New Worksheet(_book) With {.Name = "Sheet" & (_items.Count + 1)}
            Dim at As Integer = 0
            If After IsNot Nothing Then
                at = If(TypeOf After Is Worksheet, _items.IndexOf(DirectCast(After, Worksheet)), CInt(After) - 1) + 1
            ElseIf Before IsNot Nothing Then
                at = If(TypeOf Before Is Worksheet, _items.IndexOf(DirectCast(Before, Worksheet)), CInt(Before) - 1)
            End If
            ' With neither Before nor After, the sheet goes first; Excel places it before the
            ' active sheet and activates it.
            _items.Insert(System.Math.Max(0, System.Math.Min(at, _items.Count)), sheet)
            _book.Saved = False
            Return sheet
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>The sheet as the program's code types it where Excel hands back its base interface.</summary>
    Public Class _Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly CellData As New Dictionary(Of Tuple(Of Integer, Integer), CellEntry)
        Friend ReadOnly ColumnWidths As New Dictionary(Of Integer, Double)

        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        Public Property Name As String

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, 1048576, 16384)
            End Get
        End Property

        ''' <summary>From A1 to the last row and column holding a value or a format.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                ' Excel's UsedRange starts at the first used cell, not always at A1 as here, so a
                ' sheet whose data begins at C3 gives a larger block in this stub.
                If CellData.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, 1, 1, CellData.Keys.Max(Function(k) k.Item1), CellData.Keys.Max(Function(k) k.Item2))
            End Get
        End Property

        Public Sub SaveAs(Filename As String, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing)
            Book.SaveAs(Filename, FileFormat)
        End Sub

        Friend Function Entry(row As Integer, col As Integer) As CellEntry
            Dim key = Tuple.Create(row, col)
            Dim found As CellEntry = Nothing
            If Not CellData.TryGetValue(key, found) Then
                found = New CellEntry()
                CellData(key) = found
            End If
            Return found
        End Function

        Friend Sub SetValue(row As Integer, col As Integer, value As Object)
            Entry(row, col).Value = value
            Book.Saved = False
        End Sub

        Friend Function TextLines() As IEnumerable(Of String)
            Dim used = UsedRange
            Return Enumerable.Range(1, used.Rows.Count).Select(
                Function(r) String.Join(vbTab, Enumerable.Range(1, used.Columns.Count).Select(Function(c) Entry(r, c).Text)))
        End Function

        Friend Function ToOpenXml(formats As List(Of String)) As X.Worksheet
            Dim data As New X.SheetData()
            For Each rowGroup In CellData.Where(Function(kv) kv.Value.Value IsNot Nothing OrElse kv.Value.NumberFormat IsNot Nothing) _
                                         .GroupBy(Function(kv) kv.Key.Item1).OrderBy(Function(g) g.Key)
                Dim row As New X.Row() With {.RowIndex = CUInt(rowGroup.Key)}
                For Each kv In rowGroup.OrderBy(Function(k) k.Key.Item2)
                    Dim cell = kv.Value.ToOpenXml()
                    cell.CellReference = ColumnName(kv.Key.Item2) & rowGroup.Key
                    Dim fmt = If(kv.Value.NumberFormat, If(TypeOf kv.Value.Value Is Date, "m/d/yyyy", "General"))
                    If Not formats.Contains(fmt) Then formats.Add(fmt)
                    If fmt <> "General" Then cell.StyleIndex = CUInt(formats.IndexOf(fmt))
                    row.Append(cell)
                Next
                data.Append(row)
            Next
            Dim sheet As New X.Worksheet()
            If ColumnWidths.Count > 0 Then
                sheet.Append(New X.Columns(ColumnWidths.OrderBy(Function(w) w.Key).Select(
                    Function(w) New X.Column() With {.Min = CUInt(w.Key), .Max = CUInt(w.Key), .Width = w.Value, .CustomWidth = True})))
            End If
            sheet.Append(data)
            Return sheet
        End Function

        Friend Shared Function ColumnName(col As Integer) As String
            Dim name As String = ""
            While col > 0
                name = ChrW(AscW("A"c) + (col - 1) Mod 26) & name
                col = (col - 1) \ 26
            End While
            Return name
        End Function
    End Class

    Public Class Worksheet
        Inherits _Worksheet

        Friend Sub New(book As Workbook)
            MyBase.New(book)
        End Sub
    End Class

    ''' <summary>One cell's value and number format.</summary>
    Friend Class CellEntry
        Private _value As Object
        Public Property NumberFormat As String

        ''' <summary>A text starting with an apostrophe is kept as the text after it, as Excel does.</summary>
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(v As Object)
                If v Is Nothing OrElse TypeOf v Is DBNull Then
                    _value = Nothing
                ElseIf TypeOf v Is String AndAlso CStr(v).StartsWith("'") Then
                    _value = CStr(v).Substring(1)
                Else
                    _value = v
                End If
            End Set
        End Property

        ''' <summary>The value as the cell shows it under its number format.</summary>
        Public ReadOnly Property Text As String
            Get
                If _value Is Nothing Then Return ""
                Dim fmt = NumberFormat
                Dim plain = String.IsNullOrEmpty(fmt) OrElse fmt = "General" OrElse fmt = "@"
                Dim pattern = DatePattern(fmt)
                If TypeOf _value Is Date Then Return DirectCast(_value, Date).ToString(If(pattern, "d"), CultureInfo.InvariantCulture)
                If TypeOf _value Is String OrElse TypeOf _value Is Boolean OrElse Not IsNumeric(_value) Then Return Convert.ToString(_value, CultureInfo.InvariantCulture)
                If pattern IsNot Nothing Then Return Date.FromOADate(Convert.ToDouble(_value, CultureInfo.InvariantCulture)).ToString(pattern, CultureInfo.InvariantCulture)
                ' A format that is not a date is handed to .NET numeric formatting, so Excel-only
                ' codes such as colour brackets, underscore padding or text sections do not show
                ' as Excel shows them, and a too-narrow column never gives "####".
                Return Convert.ToDouble(_value, CultureInfo.InvariantCulture).ToString(If(plain, "G15", fmt), CultureInfo.InvariantCulture)
            End Get
        End Property

        ''' <summary>
        ''' The .NET pattern of an Excel date or time format ("dd/mm/yyyy hh:mm" -> "dd/MM/yyyy HH:mm":
        ''' m is minutes after an hour or before seconds, else the month), or Nothing for one that
        ''' shows no date or time. Brackets ([$-409], colours) and later sections are left out.
        ''' </summary>
        Friend Shared Function DatePattern(fmt As String) As String
            If String.IsNullOrEmpty(fmt) OrElse fmt = "General" OrElse fmt = "@" Then Return Nothing
            Dim f = Regex.Replace(fmt.Split(";"c)(0), "\[[^\]]*\]", "")
            If Not Regex.IsMatch(Regex.Replace(f, """[^""]*""", ""), "[dmyhs]", RegexOptions.IgnoreCase) Then Return Nothing
            Dim twelveHour = f.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0
            f = Regex.Replace(Regex.Replace(f, "AM/PM", "tt", RegexOptions.IgnoreCase), "[DMYHS]", Function(m) m.Value.ToLowerInvariant())
            f = Regex.Replace(f, "(?<=h[^a-z]*)m+|m+(?=[^a-z]*s)", Function(m) New String(ChrW(1), m.Length))
            f = f.Replace("m", "M").Replace(ChrW(1), "m")
            Return If(twelveHour, f, f.Replace("h", "H"))
        End Function

        Friend Function ToOpenXml() As X.Cell
            Dim cell As New X.Cell()
            If _value Is Nothing Then Return cell
            If TypeOf _value Is Boolean Then
                cell.DataType = X.CellValues.Boolean
                cell.CellValue = New X.CellValue(If(CBool(_value), "1", "0"))
            ElseIf TypeOf _value Is Date Then
                cell.CellValue = New X.CellValue(DirectCast(_value, Date).ToOADate().ToString(CultureInfo.InvariantCulture))
            ElseIf TypeOf _value Is String OrElse Not IsNumeric(_value) Then
                cell.DataType = X.CellValues.InlineString
                cell.InlineString = New X.InlineString(New X.Text(Convert.ToString(_value, CultureInfo.InvariantCulture)) With {.Space = SpaceProcessingModeValues.Preserve})
            Else
                cell.CellValue = New X.CellValue(Convert.ToDouble(_value, CultureInfo.InvariantCulture).ToString("R", CultureInfo.InvariantCulture))
            End If
            Return cell
        End Function
    End Class

    ''' <summary>A block of a sheet's cells, from (Row1, Col1) to (Row2, Col2), numbered from 1.</summary>
    Public Class Range
        Implements IEnumerable
        Private ReadOnly _sheet As _Worksheet
        Private ReadOnly _row1, _col1, _row2, _col2 As Integer
        Private ReadOnly _byColumn As Boolean

        Friend Sub New(sheet As _Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, Optional byColumn As Boolean = False)
            _sheet = sheet
            _row1 = row1 : _col1 = col1 : _row2 = row2 : _col2 = col2
            _byColumn = byColumn
        End Sub

        ''' <summary>The cell at (RowIndex, ColumnIndex) counted from this block's top left.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return CellAt(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                CellAt(RowIndex, ColumnIndex).Value = value
            End Set
        End Property

        Private Function CellAt(rowIndex As Object, columnIndex As Object) As Range
            Dim r = _row1 + CInt(rowIndex) - 1
            Dim c = _col1 + If(columnIndex Is Nothing, 1, CInt(columnIndex)) - 1
            Return New Range(_sheet, r, c, r, c)
        End Function

        ''' <summary>The block's rows (Count is the number of rows).</summary>
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(_sheet, _row1, _col1, _row2, _col2)
            End Get
        End Property

        ''' <summary>The block's columns (Count is the number of columns).</summary>
        Public ReadOnly Property Columns As Range
            Get
                Return New Range(_sheet, _row1, _col1, _row2, _col2, True)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(_byColumn, _col2 - _col1 + 1, _row2 - _row1 + 1)
            End Get
        End Property

        ''' <summary>The top-left cell's value; setting it fills every cell of the block.</summary>
        Public Property Value As Object
            Get
                ' For a block of several cells, Excel returns a two-dimensional array of values;
                ' here only the top-left value comes back.
                Return _sheet.Entry(_row1, _col1).Value
            End Get
            Set(v As Object)
                ' A two-dimensional array is stored whole in each cell rather than spread over the
                ' block as Excel spreads it.
                For Each key In Keys()
                    _sheet.SetValue(key.Item1, key.Item2, v)
                Next
            End Set
        End Property

        Public Property Value2 As Object
            Get
                ' Excel's Value2 gives dates as serial numbers, but here it is the same as Value,
                ' so a Date stays a Date.
                Return Value
            End Get
            Set(v As Object)
                Value = v
            End Set
        End Property

        Public ReadOnly Property Text As String
            Get
                Return _sheet.Entry(_row1, _col1).Text
            End Get
        End Property

        Public Property NumberFormat As Object
            Get
                Return _sheet.Entry(_row1, _col1).NumberFormat
            End Get
            Set(v As Object)
                For Each key In Keys()
                    _sheet.Entry(key.Item1, key.Item2).NumberFormat = CStr(v)
                Next
            End Set
        End Property

        ''' <summary>Each column of the block as wide as its longest shown text.</summary>
        Public Function AutoFit() As Object
            ' Width is counted in characters of the shown text plus 2, not measured in the font as
            ' Excel does, and a column with no text keeps its width.
            For c = _col1 To _col2
                Dim col = c
                Dim longest = _sheet.CellData.Where(Function(kv) kv.Key.Item2 = col AndAlso kv.Key.Item1 >= _row1 AndAlso kv.Key.Item1 <= _row2) _
                                             .Select(Function(kv) kv.Value.Text.Length).DefaultIfEmpty(0).Max()
                If longest > 0 Then _sheet.ColumnWidths(col) = longest + 2
            Next
            Return True
        End Function

        ' The block's cells, bounded by the sheet's used area so that Cells.Value stays small.
        Private Function Keys() As IEnumerable(Of Tuple(Of Integer, Integer))
            ' On an empty sheet, setting A1:C3's Value gives lastRow = min(3, max(1, 1)) = 1 and
            ' lastCol = 1, so only A1 is filled, whereas Excel fills all nine cells.
            Dim lastRow = System.Math.Min(_row2, System.Math.Max(_row1, If(_sheet.CellData.Count = 0, _row1, _sheet.CellData.Keys.Max(Function(k) k.Item1))))
            Dim lastCol = System.Math.Min(_col2, System.Math.Max(_col1, If(_sheet.CellData.Count = 0, _col1, _sheet.CellData.Keys.Max(Function(k) k.Item2))))
            Return From r In Enumerable.Range(_row1, lastRow - _row1 + 1)
                   From c In Enumerable.Range(_col1, lastCol - _col1 + 1)
                   Select Tuple.Create(r, c)
        End Function

        ''' <summary>
        ''' This always yields single cells, even through Rows or Columns, where Excel's enumeration
        ''' yields whole rows or columns.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Keys().Select(Function(k) New Range(_sheet, k.Item1, k.Item2, k.Item1, k.Item2)).GetEnumerator()
        End Function
    End Class

End Namespace
