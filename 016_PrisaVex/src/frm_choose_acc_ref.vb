''' <summary>
''' The account look-up of the journal lines: the cell look-up (frm_dc_filter) over the account
''' master rows (acc_ref, acc_name).
''' </summary>
Public Class frm_choose_acc_ref
    Inherits frm_dc_filter
End Class
