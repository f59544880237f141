<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_update_serial_manual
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
        Me.lbl_item = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btn_add = New System.Windows.Forms.Button()
        Me.dg_multi = New System.Windows.Forms.DataGridView()
        Me.btn_remove = New System.Windows.Forms.Button()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        CType(Me.dg_multi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Item"
        Me.lbl_item.Location = New System.Drawing.Point(98, 12)
        Me.lbl_item.Size = New System.Drawing.Size(250, 20)
        Me.lbl_item.Text = ""
        Me.Label2.Location = New System.Drawing.Point(12, 38)
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "Quantity"
        Me.TextBox2.Location = New System.Drawing.Point(98, 35)
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.ReadOnly = True
        Me.Label3.Location = New System.Drawing.Point(12, 68)
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.Text = "Serial No."
        Me.TextBox1.Location = New System.Drawing.Point(98, 65)
        Me.TextBox1.Size = New System.Drawing.Size(170, 20)
        Me.btn_add.Location = New System.Drawing.Point(274, 63)
        Me.btn_add.Size = New System.Drawing.Size(74, 24)
        Me.btn_add.Text = "Add"
        Me.dg_multi.Location = New System.Drawing.Point(12, 100)
        Me.dg_multi.Size = New System.Drawing.Size(336, 200)
        Me.dg_multi.AllowUserToAddRows = False
        Me.dg_multi.AllowUserToDeleteRows = False
        Me.dg_multi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg_multi.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dg_multi.ReadOnly = True
        Me.btn_remove.Location = New System.Drawing.Point(12, 310)
        Me.btn_remove.Size = New System.Drawing.Size(100, 30)
        Me.btn_remove.Text = "Remove"
        Me.btn_ok.Location = New System.Drawing.Point(142, 310)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_cancel.Location = New System.Drawing.Point(248, 310)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(360, 352)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.lbl_item, Me.Label2, Me.TextBox2, Me.Label3, Me.TextBox1, Me.btn_add, Me.dg_multi, Me.btn_remove, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Enter Serial Numbers"
        CType(Me.dg_multi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_item As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btn_add As System.Windows.Forms.Button
    Friend WithEvents dg_multi As System.Windows.Forms.DataGridView
    Friend WithEvents btn_remove As System.Windows.Forms.Button
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
