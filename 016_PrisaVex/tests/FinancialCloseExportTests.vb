' Builds a two-table data set, has FinancialCloseReportService write it to a temporary .xlsx, then
' opens that file read-only with the Open XML SDK to check each sheet's name and the text of its
' cells row by row. The Finally deletes the file even when an assertion fails.
Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports PrisaVex

''' <summary>
''' The financial close report's Excel export, as the close screens and the automatic save call
''' it: one sheet a table, headers then rows, read back from the written .xlsx.
''' </summary>
Public Class FinancialCloseExportTests

    <Fact>
    Public Sub CloseReportExportsEachTableToItsOwnSheet()
        Dim ds As New DataSet()
        ' The colon and slash cannot stand in an Excel sheet name, and the expected name shows
        ' each becoming an underscore: "Summary: P/01" is read back as "Summary_ P_01".
        Dim summary = ds.Tables.Add("Summary: P/01")
        summary.Columns.Add("account") : summary.Columns.Add("balance", GetType(Decimal))
        summary.Rows.Add("1001", 250.75D)
        ' A DBNull balance must come back as an empty cell, so this row reads "2001|".
        summary.Rows.Add("2001", DBNull.Value)
        Dim issues = ds.Tables.Add("Issues")
        issues.Columns.Add("issue")
        issues.Rows.Add("Unposted voucher")
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "close_" & Guid.NewGuid().ToString("N") & ".xlsx")
        Try
            Call New FinancialCloseReportService().ExportCloseReportExcel(ds, path)

            Using doc = SpreadsheetDocument.Open(path, False)
                Dim part = doc.WorkbookPart
                Dim sheets = part.Workbook.Descendants(Of Sheet)().ToList()
                Assert.Equal({"Summary_ P_01", "Issues"}, sheets.Select(Function(s) s.Name.Value).ToArray())
                ' Joins each row's cells' InnerText in document order with "|".
                Dim rows = Function(s As Sheet) CType(part.GetPartById(s.Id), WorksheetPart).Worksheet.Descendants(Of Row)() _
                    .Select(Function(r) String.Join("|", r.Elements(Of Cell)().Select(Function(c) c.InnerText))).ToArray()
                Assert.Equal({"account|balance", "1001|250.75", "2001|"}, rows(sheets(0)))
                Assert.Equal({"issue", "Unposted voucher"}, rows(sheets(1)))
            End Using
        Finally
            File.Delete(path)
        End Try
    End Sub

End Class
