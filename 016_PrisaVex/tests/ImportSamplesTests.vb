Imports System.IO
Imports PrisaVex

''' <summary>
''' The item import sample that frm_imports_items saves, filled with one row and read back the way
''' the screen reads it (ExportModule's import), maps to one item through the import's own mapping.
''' </summary>
Public Class ImportSamplesTests

    <Fact>
    Public Sub SavedItemsSampleIsReadBackByTheItemImport()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "items_sample_" & Guid.NewGuid().ToString("N") & ".xlsx")
        Try
            File.WriteAllBytes(path, Global.PrisaVex.My.Resources.Import_Items_Sample)
            Dim items = ExportModule.ImportExcel_OpenXml_ToDataTable(path, Nothing)
            Assert.Equal(0, items.Rows.Count)

            Dim row = items.NewRow()
            row("code") = "0007" : row("name") = "Pen" : row("barcode") = "6281000000007" : row("sell_price") = "2.5"
            items.Rows.Add(row)
            Dim model = LanriDex.Inventory.InventoryItemRepository.MapExcelToInventoryModels(items).Single()
            Assert.Equal("0007", model.Code)
            Assert.Equal("6281000000007", model.PriceList.Single().Barcode)
            Assert.Equal(2.5D, model.PriceList.Single().CurPrice)
        Finally
            File.Delete(path)
        End Try
    End Sub

End Class
