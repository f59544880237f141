Partial Public Class dsInvoice
    Inherits Global.System.Data.DataSet
    
End Class
