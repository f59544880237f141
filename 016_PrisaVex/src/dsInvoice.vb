Partial Class dsInvoice
End Class
