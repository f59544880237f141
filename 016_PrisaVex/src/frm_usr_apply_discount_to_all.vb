''' <summary>
''' Asks for a percentage (discount, or VAT where the caller relabels Label1) and whether it goes
''' to all lines (rd_all_items) or only the selected ones; the document grid applies it after OK.
''' </summary>
Public Class frm_usr_apply_discount_to_all
End Class
