Partial Class frm_soft_close_wizard

    Private _dgvValidation As DataGridView
    Private _chkApprove As CheckBox
    Private _txtResult As TextBox

End Class
