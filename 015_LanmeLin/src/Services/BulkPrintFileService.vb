' Imports bulk barcode print rows from a CSV file or from the first sheet of an .xlsx workbook,
' and writes a one-row sample template in either format. Both import paths first build a DataTable
' whose columns come from the header row, with duplicates suffixed and blanks named COLn.
' RowsFromTable then maps that table to BulkPrintRow objects by case-insensitive column name,
' skipping blank rows and filling defaults. Export paths write a table built from BulkPrintRow's
' column list and sample, with every value written as text. The class keeps no state, and each
' call opens and closes its own file.
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports LanmeLin.Models

Namespace Services
Public Class BulkPrintFileService

    ''' <summary>
    ''' A blank or missing path throws FileNotFoundException. A workbook lacking sheets, sheet data
    ''' or rows yields an empty list rather than an error.
    ''' </summary>
    Public Function ImportExcel(filePath As String) As List(Of BulkPrintRow)
        If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then
            Throw New FileNotFoundException("Excel import file was not found.", filePath)
        End If

        Return RowsFromTable(ReadExcelTable(filePath))
    End Function

    Public Function ImportCsv(filePath As String) As List(Of BulkPrintRow)
        If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then
            Throw New FileNotFoundException("CSV import file was not found.", filePath)
        End If

        Dim table As New DataTable("BulkBarcodePrint")
        ' The parser reads UTF-8, splits on commas and honours quoted fields, so a quoted value
        ' may contain commas and doubled quotes.
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(filePath, Encoding.UTF8)
            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True

            ' An empty file, or a header line that parses to Nothing, returns an empty list before
            ' any column exists.
            If parser.EndOfData Then
                Return New List(Of BulkPrintRow)
            End If

            Dim headers = parser.ReadFields()
            If headers Is Nothing Then
                Return New List(Of BulkPrintRow)
            End If

            For Each header In headers
                Dim columnName = CleanColumnName(header, table.Columns.Count + 1)
                ' The suffix is the new column's 1-based position, so headers "Price,Price" give
                ' columns Price and Price_2; a blank third header becomes COL3.
                If table.Columns.Contains(columnName) Then
                    columnName &= "_" & (table.Columns.Count + 1).ToString(CultureInfo.InvariantCulture)
                End If
                table.Columns.Add(columnName)
            Next

            While Not parser.EndOfData
                Dim values = parser.ReadFields()
                If values Is Nothing Then Continue While

                Dim row = table.NewRow()
                ' Rows shorter than the header get "" for the missing fields, and fields past the
                ' header count are dropped: with three columns, "a,b" gives "a","b","".
                For i As Integer = 0 To table.Columns.Count - 1
                    row(i) = If(i < values.Length AndAlso values(i) IsNot Nothing, values(i), "")
                Next
                table.Rows.Add(row)
            End While
        End Using

        Return RowsFromTable(table)
    End Function

    Public Sub ExportExcelTemplate(filePath As String)
        ExportExcel(CreateTemplateTable(), filePath)
    End Sub

    Public Sub ExportCsvTemplate(filePath As String)
        ExportCsv(CreateTemplateTable(), filePath)
    End Sub

    ''' <summary>
    ''' Every name assigned below must be among BulkPrintRow.ImportColumnNames, because the DataRow
    ''' string indexer throws for an unknown column.
    ''' </summary>
    Private Shared Function CreateTemplateTable() As DataTable
        Dim table As New DataTable("BulkBarcodePrint")
        For Each column In BulkPrintRow.ImportColumnNames()
            table.Columns.Add(column)
        Next

        Dim row = BulkPrintRow.CreateSample()
        Dim dr = table.NewRow()
        dr("Print") = row.Print
        dr("Barcode") = row.Barcode
        dr("ItemCode") = row.ItemCode
        dr("ProductName") = row.ProductName
        dr("ProductNameAr") = row.ProductNameAr
        dr("Price") = row.Price
        dr("Quantity") = row.Quantity
        dr("Currency") = row.Currency
        dr("Weight") = row.Weight
        dr("ProductionDate") = row.ProductionDate
        dr("ExpiryDate") = row.ExpiryDate
        dr("Unit") = row.Unit
        dr("Factor") = row.Factor
        dr("TaxHeaderId") = row.TaxHeaderId
        dr("PriceCode") = row.PriceCode
        table.Rows.Add(dr)

        Return table
    End Function

    ''' <summary>
    ''' Writes one worksheet named BulkPrint, with the column names first and then one row per
    ''' DataRow. DBNull becomes "" and other values are formatted with the invariant culture. Cells
    ''' get no cell reference, so ReadExcelTable places them by their position in the row.
    ''' </summary>
    Private Shared Sub ExportExcel(table As DataTable, filePath As String)
        If table Is Nothing Then Throw New ArgumentNullException(NameOf(table))
        If String.IsNullOrWhiteSpace(filePath) Then Throw New ArgumentException("Output path is required.", NameOf(filePath))

        Using doc = SpreadsheetDocument.Create(filePath, SpreadsheetDocumentType.Workbook)
            Dim workbookPart = doc.AddWorkbookPart()
            workbookPart.Workbook = New Workbook()

            Dim worksheetPart = workbookPart.AddNewPart(Of WorksheetPart)()
            Dim sheetData As New SheetData()
            worksheetPart.Worksheet = New Worksheet(sheetData)

            ' The Sheet entry points at the worksheet through the relationship id from
            ' GetIdOfPart; the reader follows the first Sheet's Id back to this part.
            Dim sheets = workbookPart.Workbook.AppendChild(Of Sheets)(New Sheets())
            sheets.Append(New Sheet() With {
                .Id = workbookPart.GetIdOfPart(worksheetPart),
                .SheetId = 1UI,
                .Name = "BulkPrint"
            })

            Dim header As New Row()
            For Each column As DataColumn In table.Columns
                header.Append(CreateTextCell(column.ColumnName))
            Next
            sheetData.Append(header)

            For Each sourceRow As DataRow In table.Rows
                Dim row As New Row()
                For Each column As DataColumn In table.Columns
                    row.Append(CreateTextCell(If(sourceRow(column) Is DBNull.Value, "", Convert.ToString(sourceRow(column), CultureInfo.InvariantCulture))))
                Next
                sheetData.Append(row)
            Next

            worksheetPart.Worksheet.Save()
            workbookPart.Workbook.Save()
        End Using
    End Sub

    Private Shared Sub ExportCsv(table As DataTable, filePath As String)
        If table Is Nothing Then Throw New ArgumentNullException(NameOf(table))
        If String.IsNullOrWhiteSpace(filePath) Then Throw New ArgumentException("Output path is required.", NameOf(filePath))

        ' Append is False, so an existing file is overwritten; UTF8Encoding(True) writes a
        ' byte-order mark.
        Using writer As New StreamWriter(filePath, False, New UTF8Encoding(True))
            writer.WriteLine(String.Join(",", table.Columns.Cast(Of DataColumn)().Select(Function(c) EscapeCsv(c.ColumnName)).ToArray()))
            For Each row As DataRow In table.Rows
                Dim values As New List(Of String)()
                For Each column As DataColumn In table.Columns
                    values.Add(EscapeCsv(If(row(column) Is DBNull.Value, "", Convert.ToString(row(column), CultureInfo.InvariantCulture))))
                Next
                writer.WriteLine(String.Join(",", values.ToArray()))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Only the first Sheet listed in the workbook is read, and its first row element is the
    ''' header. Each missing workbook, sheet, part or sheet-data step returns the table as built so
    ''' far, which is empty.
    ''' </summary>
    Private Shared Function ReadExcelTable(filePath As String) As DataTable
        Dim table As New DataTable("BulkBarcodePrint")

        Using doc = SpreadsheetDocument.Open(filePath, False)
            Dim wbPart = doc.WorkbookPart
            If wbPart Is Nothing OrElse wbPart.Workbook Is Nothing OrElse wbPart.Workbook.Sheets Is Nothing Then
                Return table
            End If

            Dim firstSheet = wbPart.Workbook.Sheets.OfType(Of Sheet)().FirstOrDefault()
            If firstSheet Is Nothing Then Return table

            Dim worksheetPart = TryCast(wbPart.GetPartById(firstSheet.Id), WorksheetPart)
            If worksheetPart Is Nothing OrElse worksheetPart.Worksheet Is Nothing Then Return table

            Dim sheetData = worksheetPart.Worksheet.GetFirstChild(Of SheetData)()
            If sheetData Is Nothing Then Return table

            Dim rows = sheetData.Elements(Of Row)().ToList()
            If rows.Count = 0 Then Return table

            ' Header text is keyed by 0-based column index taken from the cell reference, so gaps
            ' are kept. A cell without a reference uses its position among the row's cells.
            Dim headerValues As New Dictionary(Of Integer, String)()
            Dim fallbackHeader = 0
            For Each cell In rows(0).Elements(Of Cell)()
                Dim ordinal = GetColumnIndexFromCell(cell)
                If ordinal < 0 Then ordinal = fallbackHeader
                If ordinal >= 0 Then headerValues(ordinal) = GetCellText(cell, wbPart).Trim()
                fallbackHeader += 1
            Next

            ' Columns span index 0 to the highest header index, so headers only in A1 and C1 give
            ' three columns, the middle one named COL2.
            Dim maxColumn = If(headerValues.Count = 0, -1, headerValues.Keys.Max())
            If maxColumn < 0 Then
                Return table
            End If

            For col = 0 To maxColumn
                Dim columnName = ""
                If headerValues.ContainsKey(col) Then columnName = headerValues(col)
                columnName = CleanColumnName(columnName, col + 1)
                If table.Columns.Contains(columnName) Then
                    ' Here the suffix is the 1-based sheet column, so "Barcode" in both A1 and B1
                    ' gives Barcode and Barcode_2.
                    columnName &= "_" & (col + 1).ToString(CultureInfo.InvariantCulture)
                End If
                table.Columns.Add(columnName)
            Next

            ' Starting at 1 skips the header row. Each row is pre-filled with "" so absent cells
            ' read as empty text rather than DBNull.
            For rowIndex = 1 To rows.Count - 1
                Dim sourceRow = rows(rowIndex)
                Dim dr = table.NewRow()
                For i = 0 To table.Columns.Count - 1
                    dr(i) = ""
                Next

                Dim fallbackCell = 0
                For Each cell In sourceRow.Elements(Of Cell)()
                    Dim ordinal = GetColumnIndexFromCell(cell)
                    If ordinal < 0 Then ordinal = fallbackCell
                    ' Cells to the right of the last header column are ignored.
                    If ordinal >= 0 AndAlso ordinal < table.Columns.Count Then
                        dr(ordinal) = GetCellText(cell, wbPart).Trim()
                    End If
                    fallbackCell += 1
                Next

                table.Rows.Add(dr)
            Next
        End Using

        Return table
    End Function

    Private Shared Function RowsFromTable(table As DataTable) As List(Of BulkPrintRow)
        Dim result As New List(Of BulkPrintRow)()
        If table Is Nothing Then Return result

        For Each dr As DataRow In table.Rows
            If IsBlankDataRow(dr) Then Continue For
            result.Add(New BulkPrintRow() With {
                .SourceRowNumber = table.Rows.IndexOf(dr) + 2,
                .Print = ValueByName(dr, "Print", "Y"),
                .Barcode = ValueByName(dr, "Barcode", ""),
                .ItemCode = ValueByName(dr, "ItemCode", ""),
                .ProductName = ValueByName(dr, "ProductName", ""),
                .ProductNameAr = ValueByName(dr, "ProductNameAr", ""),
                .Price = ValueByName(dr, "Price", ""),
                .Quantity = ValueByName(dr, "Quantity", "1"),
                .Currency = ValueByName(dr, "Currency", ""),
                .Weight = ValueByName(dr, "Weight", ""),
                .ProductionDate = ValueByName(dr, "ProductionDate", ""),
                .ExpiryDate = ValueByName(dr, "ExpiryDate", ""),
                .Unit = ValueByName(dr, "Unit", ""),
                .Factor = ValueByName(dr, "Factor", ""),
                .TaxHeaderId = ValueByName(dr, "TaxHeaderId", ""),
                .PriceCode = ValueByName(dr, "PriceCode", "")
            })
        Next

        Return result
    End Function

    ''' <summary>
    ''' Returns True only when every value is Nothing, DBNull or whitespace.
    ''' </summary>
    Private Shared Function IsBlankDataRow(row As DataRow) As Boolean
        If row Is Nothing Then Return True
        For Each value In row.ItemArray
            If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Convert.ToString(value, CultureInfo.CurrentCulture).Trim().Length > 0 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Scans columns in order and uses the first case-insensitive name match. A missing column,
    ''' Nothing or DBNull gives the fallback. A trimmed empty value gives the fallback only when the
    ''' fallback is non-empty, so a blank Quantity yields "1" while a blank Barcode yields "".
    ''' Values are converted with the current culture.
    ''' </summary>
    Private Shared Function ValueByName(row As DataRow, columnName As String, fallback As String) As String
        If row Is Nothing OrElse row.Table Is Nothing Then Return fallback
        For Each column As DataColumn In row.Table.Columns
            If String.Equals(column.ColumnName, columnName, StringComparison.OrdinalIgnoreCase) Then
                If row(column) Is Nothing OrElse IsDBNull(row(column)) Then Return fallback
                Dim result = Convert.ToString(row(column), CultureInfo.CurrentCulture).Trim()
                If result.Length = 0 AndAlso Not String.IsNullOrEmpty(fallback) Then Return fallback
                Return result
            End If
        Next
        Return fallback
    End Function

    ''' <summary>
    ''' Nothing becomes "", and the cell is typed as a string so numbers and dates are written as
    ''' text.
    ''' </summary>
    Private Shared Function CreateTextCell(value As String) As Cell
        Dim cell As New Cell() With {
            .DataType = CellValues.String,
            .CellValue = New CellValue(If(value, ""))
        }
        Return cell
    End Function

    ''' <summary>
    ''' Quotes a value only when it contains a comma, quote, CR or LF, doubling inner quotes: say
    ''' "hi" becomes "say ""hi""".
    ''' </summary>
    Private Shared Function EscapeCsv(value As String) As String
        Dim v = If(value, "")
        If v.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & v.Replace("""", """""") & """"
        End If
        Return v
    End Function

    ''' <summary>
    ''' For shared strings the CellValue holds an index into the shared string table; a non-numeric
    ''' index, a missing table or an out-of-range index gives "". Inline strings return the inline
    ''' element's text. Any other cell returns its stored value text unchanged, for example a number
    ''' or a date's serial value.
    ''' </summary>
    Private Shared Function GetCellText(cell As Cell, wbPart As WorkbookPart) As String
        If cell Is Nothing Then Return ""

        If cell.DataType IsNot Nothing AndAlso cell.DataType.Value = CellValues.SharedString Then
            Dim index As Integer
            If Not Integer.TryParse(If(cell.CellValue Is Nothing, "", cell.CellValue.InnerText), index) Then Return ""
            If wbPart.SharedStringTablePart Is Nothing OrElse wbPart.SharedStringTablePart.SharedStringTable Is Nothing Then Return ""

            Dim sharedStrings = wbPart.SharedStringTablePart.SharedStringTable
            If index < 0 OrElse index >= sharedStrings.ChildElements.Count Then Return ""
            Return sharedStrings.ChildElements(index).InnerText
        End If

        If cell.DataType IsNot Nothing AndAlso cell.DataType.Value = CellValues.InlineString Then
            If cell.InlineString Is Nothing Then Return ""
            Return cell.InlineString.InnerText
        End If

        If cell.CellValue Is Nothing Then Return ""
        Return cell.CellValue.InnerText
    End Function

    ''' <summary>
    ''' Keeps only the leading letters of the reference, so "AB12" gives "AB"; no reference gives
    ''' -1.
    ''' </summary>
    Private Shared Function GetColumnIndexFromCell(cell As Cell) As Integer
        If cell Is Nothing OrElse cell.CellReference Is Nothing Then Return -1
        Dim reference = cell.CellReference.Value
        Return ColumnNameToIndex(New String(reference.TakeWhile(Function(ch) Char.IsLetter(ch)).ToArray()))
    End Function

    ''' <summary>
    ''' Letters count as base-26 digits with A=1 through Z=26, and 1 is subtracted at the end: "A"
    ''' gives 0, "Z" gives 25, and "AA" gives 1*26+1-1 = 26. Any character outside A–Z, including
    ''' non-ASCII letters, gives -1.
    ''' </summary>
    Private Shared Function ColumnNameToIndex(columnName As String) As Integer
        If String.IsNullOrWhiteSpace(columnName) Then Return -1
        Dim result As Integer = 0
        Dim cleaned = columnName.ToUpperInvariant()
        For Each letter In cleaned
            If letter < "A"c OrElse letter > "Z"c Then Return -1
            result = result * 26
            result += AscW(letter) - AscW("A"c) + 1
        Next
        Return result - 1
    End Function

    ''' <summary>
    ''' A blank or Nothing name becomes "COL" plus the ordinal, so the fourth blank header is COL4.
    ''' </summary>
    Private Shared Function CleanColumnName(value As String, ordinal As Integer) As String
        Dim result = If(value, "").Trim()
        If result.Length = 0 Then
            result = "COL" & ordinal.ToString(CultureInfo.InvariantCulture)
        End If
        Return result
    End Function

End Class
End Namespace
