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
            Assert.Equal("customer_export", back.TableName)
            Assert.Equal({"code", "name", "balance"}, back.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray())
            Assert.Equal({"0001|Ali|10.5", "0002||0"}, back.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
        Finally
            File.Delete(path)
        End Try
    End Sub

End Class
