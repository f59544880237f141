Imports LanriDex
''' <summary>
''' Direct printing of a POS bill on the till's receipt layout (an HTML template of
''' TemplateRepository), through PrintTemplateService.
''' </summary>
Public NotInheritable Class GTPrint
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Prints countOfCopy copies of the bill on printerName. False when there is no layout or the
    ''' print failed. loadingPrinter only tells that the caller has chosen the printer itself.
    ''' </summary>
    Public Shared Function print_bill(billModel As BillMasterModel, printerName As String, countOfCopy As Integer, reportPath As String, loadingPrinter As Boolean, selectedReceiptLayout As TemplateListItem) As Boolean
        If billModel Is Nothing OrElse selectedReceiptLayout Is Nothing Then Return False
        Return PrintTemplateService.ExportHTMLtoPdf(selectedReceiptLayout.TemplateId, billModel, printerName, countOfCopy, reportPath, "", Nothing) <> ""
    End Function
End Class
