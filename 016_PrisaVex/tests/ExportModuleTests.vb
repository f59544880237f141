Imports System.IO
Imports PrisaVex

''' <summary>
''' The customer export (Cust's ExportDataTableToExcel_OpenXml) read back by the import the
''' customer, supplier and item import screens use: codes keep their leading zeros, an empty
''' value comes back empty.
''' </summary>
Public Class ExportModuleTests

    <Fact>
    Public Sub CustomerExportReadsBackThroughTheImport()
        Dim customers As New DataTable("customer_export")
        customers.Columns.Add("code") : customers.Columns.Add("name") : customers.Columns.Add("balance", GetType(Decimal))
        customers.Rows.Add("0001", "Ali", 10.5D)
        customers.Rows.Add("0002", DBNull.Value, 0D)
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "customers_" & Guid.NewGuid().ToString("N") & ".xlsx")
        Try
            Assert.True(ExportModule.ExportDataTableToExcel_OpenXml(customers, path))

            Dim back = ExportModule.ImportExcel_OpenXml_ToDataTable(path, Nothing)
            ' The import screens bind the table with DataMember = TableName: only "" fits a table itself.
            Assert.Equal("", back.TableName)
            Assert.Equal({"code", "name", "balance"}, back.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray())
            Assert.Equal({"0001|Ali|10.5", "0002||0"}, back.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
        Finally
            File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub DateColumnWrittenByExcelReadsBackAsADate()
        ' A subscription sheet as Excel saves it: start_date a date cell, i.e. a serial number under a date format.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "subscriptions_" & Guid.NewGuid().ToString("N") & ".xlsx")
        Try
            Dim excel As New Microsoft.Office.Interop.Excel.Application()
            Dim sheet = CType(excel.Workbooks.Add().Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)
            sheet.Cells(1, 1) = "code" : sheet.Cells(1, 2) = "start_date"
            sheet.Cells(2, 1) = "C1" : sheet.Cells(2, 2) = New Date(2026, 3, 1)
            sheet.Cells(2, 2).NumberFormat = "dd/mm/yyyy"
            sheet.SaveAs(path)
            excel.Quit()

            ' The import screen's read, then its CDate of start_date.
            Dim rows = ExportModule.ImportExcel_OpenXml_ToDataTable(path, Nothing)
            Assert.Equal(New Date(2026, 3, 1), CDate(rows.Rows(0)("start_date")))
            ' The sheet preview's read (frm_export_item_master): the cell's shown text.
            Dim reopened = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(path)
            Assert.Equal("01/03/2026", reopened.Worksheets(1).Cells(2, 2).Text)
        Finally
            File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub SalesExportDialogWritesTheFileBeforeItReportsSuccess()
        ' The sales export's dialog (frm_export's export_sales): success is told on OK alone.
        Dim sales As New DataTable("shift_sales")
        sales.Columns.Add("Bill_no") : sales.Columns.Add("amount", GetType(Decimal))
        sales.Rows.Add("B1", 12.5D)
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "sales_" & Guid.NewGuid().ToString("N") & ".xlsx")
        Try
            Using f As New frm_export_item_master With {.dst_items = sales, .filepath = path}, closer As New ModalBoxCloser()
                Assert.Equal(Windows.Forms.DialogResult.OK, f.ShowDialog())
            End Using
            Assert.True(File.Exists(path))
        Finally
            File.Delete(path)
        End Try
    End Sub

End Class
