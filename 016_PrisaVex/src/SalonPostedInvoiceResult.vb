''' <summary>
''' Holds the invoice number, document status and branch code as plain strings, with no checks.
''' </summary>
Public Class SalonPostedInvoiceResult
	Public Property InvoiceNo As String
	Public Property DocStatus As String
	Public Property BranchCode As String

End Class
