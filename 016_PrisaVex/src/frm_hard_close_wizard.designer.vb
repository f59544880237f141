Option Strict On
Option Explicit On
Partial Class frm_hard_close_wizard

    Private _dgvStore As DataGridView
    Private _dgvValidation As DataGridView
    Private _validationRoot As TableLayoutPanel
    Private _validationRepairPanel As Panel
    Private _lblUnbalancedSummary As Label
    Private _txtAdjustmentAccount As TextBox
    Private _txtAdjustmentReason As TextBox
    Private _txtAdjustmentApprovedBy As TextBox
    Private _txtAdjustmentConfirmation As TextBox
    Private _btnRepairUnbalanced As Button
    Private _chkStoresReady As CheckBox
    Private _chkApprove As CheckBox
    Private _txtResult As TextBox

End Class
