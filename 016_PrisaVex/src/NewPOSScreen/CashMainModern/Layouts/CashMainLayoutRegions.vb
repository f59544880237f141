' Holds references to the controls that make up the cash-sale screen: the root table, header
' buttons, the transaction grid, barcode entry, catalog, category and function lists, the totals
' labels, and the pay and discount buttons. It has no behavior of its own, and every property
' stays Nothing until some code assigns it.
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

Namespace NewPOSScreen.CashMainModern.Layouts
Public Class CashMainLayoutRegions
    Public Property RootLayout As TableLayoutPanel
    Public Property HeaderStrip As TableLayoutPanel
    Public Property ShiftInfoButton As Button
    Public Property BillInfoButton As Button
    Public Property ZatcaHostPanel As Panel
    Public Property DineInInfoButton As Button
    Public Property CustomerInfoButton As Button
    Public Property OrderModeButton As Button
    Public Property TransactionGrid As DataGridView
    Public Property BarcodeTextBox As TextBox
    Public Property BillTotalsPanel As Panel
    Public Property ProductCatalogControl As ModernProductCatalogControl
    Public Property CategoryListPanel As ModernCategoryListControl
    Public Property FunctionListPanel As FlowLayoutPanel
    Public Property StatusLabel As Label
    Public Property QtyTotalValueLabel As Label
    Public Property NetTotalValueLabel As Label
    Public Property VatTotalValueLabel As Label
    Public Property PayButton As Button
    Public Property DiscountButton As Button
End Class
End Namespace
