''' <summary>
''' The receipt voucher screen under the name the sales, customer and report screens open it by;
''' frm_receipt_voucher_dental holds the whole screen (customer, open documents, collect, save).
''' </summary>
Public Class frm_receipt_voucher
    Inherits frm_receipt_voucher_dental
End Class
