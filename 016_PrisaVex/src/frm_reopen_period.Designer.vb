Partial Class frm_reopen_period
    Inherits Form
End Class
