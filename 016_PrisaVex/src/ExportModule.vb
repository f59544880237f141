Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Item and customer export to .xlsx and the import of a sheet into a table, written with the
''' Open XML SDK (no Excel needed). Values are written as text, so codes and barcodes keep their
''' leading zeros; the import reads the first sheet, its first row as column names.
''' </summary>
Public Module ExportModule

    ''' <summary>
    ''' The item master export of the item screens: the wizard's price list and filters, then the
    ''' file to write.
    ''' </summary>
    Public Sub ExportItems()
        Try
            Using wizard As New frm_export_item_master_wizard()
                If wizard.ShowDialog() <> DialogResult.OK Then Exit Sub
                Dim sql As String = "SELECT SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_MAST.ar_descr, (SELECT TOP (1) NAME FROM SC_GROUPS WHERE (CODE = SC_MAST.GROUP_A)) AS group_b, " &
                    " (SELECT TOP (1) NAME FROM SC_GROUPS AS SC_GROUPS_2 WHERE (CODE = (SELECT TOP (1) PARENT FROM SC_GROUPS AS SC_GROUPS_1 WHERE (CODE = SC_MAST.GROUP_A)))) AS group_a, SC_MAST.Stock_type, SC_MAST.open_price, SC_MAST.saleable, SC_MAST.taxHeaderID, SO_sALES_DETAIL.factor, SO_sALES_DETAIL.barcode, SO_sALES_DETAIL.Price_Code, SC_MAST.B_UNIT AS buy_unit, SO_sALES_DETAIL.buy_price, SC_MAST.S_UNIT AS sell_unit, SO_sALES_DETAIL.CUR_PRICE AS sell_price, '' AS status, SC_QTY.QTY AS on_hand, SC_QTY.LOCN AS storecode " &
                    " FROM SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code LEFT OUTER JOIN SC_QTY ON SC_MAST.code = SC_QTY.item_code " &
                    " where SO_sALES_DETAIL.price_code = @price_code" &
                    wizard.Get_On_Hand() & wizard.get_purchase_vat() & wizard.get_salable_items() & wizard.get_sales_vat() & wizard.Get_Selected_Group()
                Using save As New SaveFileDialog() With {.Filter = "Excel Workbook (*.xlsx)|*.xlsx", .FileName = "Exported Item Master " & Now.ToString("dd MMM yyyy HH mm ss")}
                    If save.ShowDialog() <> DialogResult.OK Then Exit Sub
                    Dim items As New DataTable("items")
                    Using cn = Code.GetConnection(), cmd As New SqlClient.SqlCommand(sql, cn)
                        cmd.Parameters.AddWithValue("@price_code", CStr(If(wizard.cmb_price_list.SelectedValue, "")))
                        items.Load(cmd.ExecuteReader())
                    End Using
                    If ExportDataTableToExcel_OpenXml(items, save.FileName) Then
                        Code.MsgBox("Export process completed successfully ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("ExportItems: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>The table as one sheet named after it: column names, then a row a record.</summary>
    Public Function ExportDataTableToExcel_OpenXml(table As DataTable, filePath As String) As Boolean
        If table Is Nothing OrElse table.Columns.Count = 0 OrElse String.IsNullOrWhiteSpace(filePath) Then Return False
        Using doc = SpreadsheetDocument.Create(filePath, SpreadsheetDocumentType.Workbook)
            Dim book = doc.AddWorkbookPart()
            book.Workbook = New Workbook()
            Dim data As New SheetData()
            Dim sheetPart = book.AddNewPart(Of WorksheetPart)()
            sheetPart.Worksheet = New Worksheet(data)
            data.Append(TextRow(table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
            For Each r As DataRow In table.Rows
                data.Append(TextRow(r.ItemArray.Select(Function(v) If(IsDBNull(v), "", Convert.ToString(v)))))
            Next
            Dim name = If(String.IsNullOrWhiteSpace(table.TableName), "Sheet1", table.TableName)
            book.Workbook.AppendChild(New Sheets()).Append(New Sheet() With {.Id = book.GetIdOfPart(sheetPart), .SheetId = 1UI, .Name = If(name.Length > 31, name.Substring(0, 31), name)})
        End Using
        Return True
    End Function

    ''' <summary>
    ''' The first sheet (or the one named) as a table of text columns named by its first row. The
    ''' table has no name: the import screens bind it with DataMember = TableName, which only an
    ''' empty name fits.
    ''' </summary>
    Public Function ImportExcel_OpenXml_ToDataTable(filePath As String, sheetName As String) As DataTable
        Using doc = SpreadsheetDocument.Open(filePath, False)
            Dim book = doc.WorkbookPart
            Dim sheet = book.Workbook.Descendants(Of Sheet)().FirstOrDefault(Function(s) String.IsNullOrEmpty(sheetName) OrElse s.Name.Value = sheetName)
            Dim table As New DataTable()
            If sheet Is Nothing Then Return table
            Dim strings = book.SharedStringTablePart?.SharedStringTable?.Elements(Of SharedStringItem)().Select(Function(s) s.InnerText).ToList()
            Dim dates = DateStyles(book.WorkbookStylesPart?.Stylesheet)
            Dim first = True
            For Each row In CType(book.GetPartById(sheet.Id), WorksheetPart).Worksheet.Descendants(Of Row)()
                Dim values As New Dictionary(Of Integer, String)
                Dim position = 0
                For Each c In row.Elements(Of Cell)()
                    position = If(c.CellReference Is Nothing, position, ColumnIndex(c.CellReference))
                    values(position) = CellText(c, strings, dates)
                    position += 1
                Next
                If first Then
                    For i = 0 To If(values.Count = 0, -1, values.Keys.Max())
                        table.Columns.Add(If(values.ContainsKey(i), values(i), ""))
                    Next
                    first = False
                ElseIf values.Count > 0 Then
                    Dim r = table.NewRow()
                    For Each kv In values.Where(Function(v) v.Key < table.Columns.Count)
                        r(kv.Key) = kv.Value
                    Next
                    table.Rows.Add(r)
                End If
            Next
            Return table
        End Using
    End Function

    Private Function TextRow(values As IEnumerable(Of String)) As Row
        Dim row As New Row()
        For Each v In values
            row.Append(New Cell() With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(v) With {.Space = SpaceProcessingModeValues.Preserve})})
        Next
        Return row
    End Function

    ''' <summary>
    ''' The cell's text; a number under a date style is the date it shows (Excel keeps dates as
    ''' days since 1899-12-30), written in the current culture so that CDate reads it back.
    ''' </summary>
    Private Function CellText(c As Cell, strings As List(Of String), dates As HashSet(Of UInteger)) As String
        If c.DataType IsNot Nothing AndAlso c.DataType.Value = CellValues.SharedString Then Return strings(CInt(c.CellValue.Text))
        If c.DataType IsNot Nothing AndAlso c.DataType.Value = CellValues.InlineString Then Return c.InlineString?.InnerText
        Dim serial As Double
        If (c.DataType Is Nothing OrElse c.DataType.Value = CellValues.Number) AndAlso c.StyleIndex IsNot Nothing AndAlso dates.Contains(c.StyleIndex.Value) AndAlso
           Double.TryParse(c.CellValue?.Text, NumberStyles.Float, CultureInfo.InvariantCulture, serial) Then
            Dim d = Date.FromOADate(serial)
            Return If(d.TimeOfDay = TimeSpan.Zero, d.ToShortDateString(), d.ToString())
        End If
        Return c.CellValue?.Text
    End Function

    ''' <summary>
    ''' The cell styles whose number format shows a date or time: built-in formats 14-22 and 45-47,
    ''' or a custom code holding d, m, y, h or s outside quotes and brackets.
    ''' </summary>
    Private Function DateStyles(styles As Stylesheet) As HashSet(Of UInteger)
        Dim custom = If(styles?.NumberingFormats?.Elements(Of NumberingFormat)(), Enumerable.Empty(Of NumberingFormat)()).ToDictionary(Function(f) f.NumberFormatId.Value, Function(f) f.FormatCode.Value)
        Dim result As New HashSet(Of UInteger)
        Dim index = 0UI
        For Each xf In If(styles?.CellFormats?.Elements(Of CellFormat)(), Enumerable.Empty(Of CellFormat)())
            Dim id = If(xf.NumberFormatId Is Nothing, 0UI, xf.NumberFormatId.Value)
            Dim code As String = Nothing
            If (id >= 14UI AndAlso id <= 22UI) OrElse (id >= 45UI AndAlso id <= 47UI) OrElse
               (custom.TryGetValue(id, code) AndAlso System.Text.RegularExpressions.Regex.IsMatch(System.Text.RegularExpressions.Regex.Replace(code, "\[[^\]]*\]|""[^""]*""", ""), "[dmyhs]", System.Text.RegularExpressions.RegexOptions.IgnoreCase)) Then result.Add(index)
            index += 1UI
        Next
        Return result
    End Function

    ' "C7" -> 2; a cell without a reference follows the one before it.
    Private Function ColumnIndex(reference As String) As Integer
        Dim col = 0
        For Each ch In reference.TakeWhile(Function(x) Char.IsLetter(x))
            col = col * 26 + (AscW(Char.ToUpperInvariant(ch)) - AscW("A"c) + 1)
        Next
        Return col - 1
    End Function

End Module
