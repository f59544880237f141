Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models

Namespace Models
    ''' <summary>
    ''' Prepared print request: template, data, printer, mode and quantity.
    ''' </summary>
    Public Class PrintRequest
        ''' <summary>
        ''' Template and Data start as Nothing until set; Mode defaults to thermal (ZPL raster) and Quantity to
        ''' 1.
        ''' </summary>
        Public Property Template As LabelTemplate
        Public Property Data As LabelData
        Public Property PrinterName As String = ""
        Public Property Mode As PrinterMode = PrinterMode.ZplRaster
        Public Property Quantity As Integer = 1
    End Class
End Namespace
