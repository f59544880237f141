<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_voucher_no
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_voucher_count = New System.Windows.Forms.Label()
        Me.txt_voucher_no = New System.Windows.Forms.TextBox()
        Me.btn_add = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.Text = "Vouchers to enter"
        Me.lbl_voucher_count.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbl_voucher_count.Location = New System.Drawing.Point(138, 12)
        Me.lbl_voucher_count.Size = New System.Drawing.Size(60, 20)
        Me.lbl_voucher_count.Text = "0"
        Me.txt_voucher_no.Location = New System.Drawing.Point(12, 40)
        Me.txt_voucher_no.Size = New System.Drawing.Size(186, 20)
        Me.btn_add.Location = New System.Drawing.Point(204, 36)
        Me.btn_add.Size = New System.Drawing.Size(80, 28)
        Me.btn_add.Text = "Add"
        Me.ListBox1.Location = New System.Drawing.Point(12, 70)
        Me.ListBox1.Size = New System.Drawing.Size(272, 160)
        Me.btn_ok.Location = New System.Drawing.Point(78, 238)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Location = New System.Drawing.Point(184, 238)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.AcceptButton = Me.btn_add
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(296, 280)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.lbl_voucher_count, Me.txt_voucher_no, Me.btn_add, Me.ListBox1, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Voucher Numbers"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_voucher_count As System.Windows.Forms.Label
    Friend WithEvents txt_voucher_no As System.Windows.Forms.TextBox
    Friend WithEvents btn_add As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
