<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_gift_card_master
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btn_new = New System.Windows.Forms.Button()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.btn_recharge = New System.Windows.Forms.Button()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.btn_report = New System.Windows.Forms.Button()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_card_ref = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_descr = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_issue_amount = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_discount = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_used_amount = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_remaining = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dt_start = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dt_end = New System.Windows.Forms.DateTimePicker()
        Me.chk_specific_items = New System.Windows.Forms.CheckBox()
        Me.chk_inactive = New System.Windows.Forms.CheckBox()
        Me.btn_add_item = New System.Windows.Forms.Button()
        Me.btn_remove_item = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.SuspendLayout()
        Me.btn_new.Location = New System.Drawing.Point(12, 8)
        Me.btn_new.Size = New System.Drawing.Size(80, 28)
        Me.btn_new.Text = "New"
        Me.btn_save.Location = New System.Drawing.Point(98, 8)
        Me.btn_save.Size = New System.Drawing.Size(80, 28)
        Me.btn_save.Text = "Issue"
        Me.btn_recharge.Location = New System.Drawing.Point(184, 8)
        Me.btn_recharge.Size = New System.Drawing.Size(80, 28)
        Me.btn_recharge.Text = "Recharge"
        Me.btn_find.Location = New System.Drawing.Point(270, 8)
        Me.btn_find.Size = New System.Drawing.Size(80, 28)
        Me.btn_find.Text = "Find"
        Me.btn_report.Location = New System.Drawing.Point(356, 8)
        Me.btn_report.Size = New System.Drawing.Size(80, 28)
        Me.btn_report.Text = "Report"
        Me.btn_close.Location = New System.Drawing.Point(442, 8)
        Me.btn_close.Size = New System.Drawing.Size(80, 28)
        Me.btn_close.Text = "Close"
        Me.Label1.Location = New System.Drawing.Point(12, 49)
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.Text = "Card Ref."
        Me.txt_card_ref.Location = New System.Drawing.Point(110, 46)
        Me.txt_card_ref.Size = New System.Drawing.Size(160, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 77)
        Me.Label2.Size = New System.Drawing.Size(95, 20)
        Me.Label2.Text = "Customer"
        Me.txt_cust_code.Location = New System.Drawing.Point(110, 74)
        Me.txt_cust_code.Size = New System.Drawing.Size(160, 20)
        Me.txt_cust_name.Location = New System.Drawing.Point(280, 74)
        Me.txt_cust_name.Size = New System.Drawing.Size(300, 20)
        Me.txt_cust_name.ReadOnly = True
        Me.Label3.Location = New System.Drawing.Point(12, 105)
        Me.Label3.Size = New System.Drawing.Size(95, 20)
        Me.Label3.Text = "Description"
        Me.txt_descr.Location = New System.Drawing.Point(110, 102)
        Me.txt_descr.Size = New System.Drawing.Size(470, 20)
        Me.Label4.Location = New System.Drawing.Point(12, 133)
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.Text = "Issue Amount"
        Me.txt_issue_amount.Location = New System.Drawing.Point(110, 130)
        Me.txt_issue_amount.Size = New System.Drawing.Size(160, 20)
        Me.txt_issue_amount.Text = "0"
        Me.Label5.Location = New System.Drawing.Point(300, 133)
        Me.Label5.Size = New System.Drawing.Size(95, 20)
        Me.Label5.Text = "Discount"
        Me.txt_discount.Location = New System.Drawing.Point(400, 130)
        Me.txt_discount.Size = New System.Drawing.Size(180, 20)
        Me.txt_discount.Text = "0"
        Me.Label6.Location = New System.Drawing.Point(12, 161)
        Me.Label6.Size = New System.Drawing.Size(95, 20)
        Me.Label6.Text = "Used"
        Me.txt_used_amount.Location = New System.Drawing.Point(110, 158)
        Me.txt_used_amount.Size = New System.Drawing.Size(160, 20)
        Me.txt_used_amount.ReadOnly = True
        Me.Label7.Location = New System.Drawing.Point(300, 161)
        Me.Label7.Size = New System.Drawing.Size(95, 20)
        Me.Label7.Text = "Remaining"
        Me.txt_remaining.Location = New System.Drawing.Point(400, 158)
        Me.txt_remaining.Size = New System.Drawing.Size(180, 20)
        Me.txt_remaining.ReadOnly = True
        Me.Label8.Location = New System.Drawing.Point(12, 189)
        Me.Label8.Size = New System.Drawing.Size(95, 20)
        Me.Label8.Text = "From Date"
        Me.dt_start.Location = New System.Drawing.Point(110, 186)
        Me.dt_start.Size = New System.Drawing.Size(140, 20)
        Me.dt_start.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label9.Location = New System.Drawing.Point(300, 189)
        Me.Label9.Size = New System.Drawing.Size(95, 20)
        Me.Label9.Text = "Expire Date"
        Me.dt_end.Location = New System.Drawing.Point(400, 186)
        Me.dt_end.Size = New System.Drawing.Size(140, 20)
        Me.dt_end.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.chk_specific_items.Location = New System.Drawing.Point(12, 216)
        Me.chk_specific_items.Size = New System.Drawing.Size(140, 20)
        Me.chk_specific_items.Text = "Specific Items"
        Me.chk_inactive.Location = New System.Drawing.Point(160, 216)
        Me.chk_inactive.Size = New System.Drawing.Size(140, 20)
        Me.chk_inactive.Text = "Inactive"
        Me.btn_add_item.Location = New System.Drawing.Point(320, 212)
        Me.btn_add_item.Size = New System.Drawing.Size(120, 28)
        Me.btn_add_item.Text = "Add Item"
        Me.btn_remove_item.Location = New System.Drawing.Point(450, 212)
        Me.btn_remove_item.Size = New System.Drawing.Size(130, 28)
        Me.btn_remove_item.Text = "Remove Item"
        Me.DataGridView1.Location = New System.Drawing.Point(12, 246)
        Me.DataGridView1.Size = New System.Drawing.Size(568, 200)
        Me.DataGridView1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ClientSize = New System.Drawing.Size(592, 458)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btn_new, Me.btn_save, Me.btn_recharge, Me.btn_find, Me.btn_report, Me.btn_close, Me.Label1, Me.txt_card_ref, Me.Label2, Me.txt_cust_code, Me.txt_cust_name, Me.Label3, Me.txt_descr, Me.Label4, Me.txt_issue_amount, Me.Label5, Me.txt_discount, Me.Label6, Me.txt_used_amount, Me.Label7, Me.txt_remaining, Me.Label8, Me.dt_start, Me.Label9, Me.dt_end, Me.chk_specific_items, Me.chk_inactive, Me.btn_add_item, Me.btn_remove_item, Me.DataGridView1})
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Gift Card"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents btn_new As System.Windows.Forms.Button
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_recharge As System.Windows.Forms.Button
    Friend WithEvents btn_find As System.Windows.Forms.Button
    Friend WithEvents btn_report As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_card_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_descr As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_issue_amount As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_discount As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_used_amount As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_remaining As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dt_start As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dt_end As System.Windows.Forms.DateTimePicker
    Friend WithEvents chk_specific_items As System.Windows.Forms.CheckBox
    Friend WithEvents chk_inactive As System.Windows.Forms.CheckBox
    Friend WithEvents btn_add_item As System.Windows.Forms.Button
    Friend WithEvents btn_remove_item As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
End Class
