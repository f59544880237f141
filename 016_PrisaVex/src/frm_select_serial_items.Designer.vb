<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_select_serial_items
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
        Me.lbl_item = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_unit_price = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_disc_amt = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.lbl_item.Location = New System.Drawing.Point(12, 12)
        Me.lbl_item.Size = New System.Drawing.Size(416, 20)
        Me.lbl_item.Text = ""
        Me.Label1.Location = New System.Drawing.Point(12, 43)
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "Price"
        Me.txt_unit_price.Location = New System.Drawing.Point(82, 40)
        Me.txt_unit_price.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Location = New System.Drawing.Point(200, 43)
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Text = "Discount"
        Me.txt_disc_amt.Location = New System.Drawing.Point(270, 40)
        Me.txt_disc_amt.Size = New System.Drawing.Size(100, 20)
        Me.txt_disc_amt.Text = "0"
        Me.DataGridView1.Location = New System.Drawing.Point(12, 70)
        Me.DataGridView1.Size = New System.Drawing.Size(416, 240)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.btn_ok.Location = New System.Drawing.Point(222, 318)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.Location = New System.Drawing.Point(328, 318)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(440, 360)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbl_item, Me.Label1, Me.txt_unit_price, Me.Label2, Me.txt_disc_amt, Me.DataGridView1, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Serial Numbers"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lbl_item As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_unit_price As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_disc_amt As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
