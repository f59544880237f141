' Catalog lookup contract covering categories, items per category, free-text search, and single or
' multiple item resolution from a barcode or scan. LastStatusMessage carries the latest status
' text.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosCatalogService
        ReadOnly Property LastStatusMessage As String
        Function LoadCategories() As List(Of ModernPosCategoryModel)
        ''' <summary>
        ''' Default limits differ: a category load returns up to 80 items, while a search returns up
        ''' to 160.
        ''' </summary>
        Function LoadItems(categoryCode As String, Optional limit As Integer = 80) As List(Of ModernPosItemModel)
        Function SearchItems(query As String, Optional limit As Integer = 160) As List(Of ModernPosItemModel)
        Function FindItemByBarcode(barcode As String) As ModernPosItemModel
        Function FindItemsForScan(scanText As String, specificBarcode As Boolean) As List(Of ModernPosItemModel)
    End Interface
End Namespace
