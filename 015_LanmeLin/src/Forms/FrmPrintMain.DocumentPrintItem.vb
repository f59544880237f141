' Holds one document line for printing as a private class nested in the print form: its barcode,
' item details, unit, pricing, quantity and tax reference.
Imports System.Data.Common
Imports System.Security.Cryptography
Imports BarcodeTemplate.Core
Imports BarcodeTemplate.Data.SqlServer
Imports BarcodeTemplate.Designer.WinForms
Imports DocumentFormat.OpenXml.Bibliography
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Office2019.Drawing.Model3D
Imports DocumentFormat.OpenXml.Office2021.DocumentTasks
Imports DocumentFormat.OpenXml.VariantTypes
Imports SolviLorConnections
Imports SolviLorTaxManager

Namespace Forms
Partial Public Class FrmPrintMain
    Inherits System.Windows.Forms.Form

    Private Class DocumentPrintItem
        ''' <summary>
        ''' Each string property starts as an empty string, so reading one on a new instance never
        ''' returns Nothing.
        ''' </summary>
        Public Property Barcode As String = String.Empty
        Public Property ItemCode As String = String.Empty
        Public Property ItemName As String = String.Empty
        Public Property Unit As String = String.Empty
        ''' <summary>
        ''' Factor starts at 1, unlike the numeric properties below, which start at zero.
        ''' </summary>
        Public Property Factor As Decimal = 1D
        Public Property Price As Decimal = 0D
        Public Property Quantity As Decimal = 0D
        ''' <summary>
        ''' Zero is the value when no tax header has been assigned.
        ''' </summary>
        Public Property TaxHeaderId As Integer = 0
        Public Property PriceCode As String = String.Empty
    End Class

End Class
End Namespace
