Partial Class sales_invoice_optical
    Inherits MyFrmStyle

    Friend WithEvents usr_sales1 As usr_sales
End Class
