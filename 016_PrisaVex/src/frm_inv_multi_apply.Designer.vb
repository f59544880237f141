<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_inv_multi_apply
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
        Me.cmbTaxHeader = New System.Windows.Forms.ComboBox()
        Me.chk_saleable_item = New System.Windows.Forms.CheckBox()
        Me.chk_open_price = New System.Windows.Forms.CheckBox()
        Me.chk_blk_sal_less_stock = New System.Windows.Forms.CheckBox()
        Me.chk_blk_sale_les_buyprice = New System.Windows.Forms.CheckBox()
        Me.chk_active = New System.Windows.Forms.CheckBox()
        Me.chk_force_enter_patch = New System.Windows.Forms.CheckBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Text = "Tax"
        Me.cmbTaxHeader.Location = New System.Drawing.Point(128, 12)
        Me.cmbTaxHeader.Size = New System.Drawing.Size(200, 21)
        Me.cmbTaxHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.chk_saleable_item.Location = New System.Drawing.Point(12, 44)
        Me.chk_saleable_item.Size = New System.Drawing.Size(316, 20)
        Me.chk_saleable_item.Text = "Saleable item"
        Me.chk_saleable_item.Checked = True
        Me.chk_open_price.Location = New System.Drawing.Point(12, 68)
        Me.chk_open_price.Size = New System.Drawing.Size(316, 20)
        Me.chk_open_price.Text = "Open price"
        Me.chk_blk_sal_less_stock.Location = New System.Drawing.Point(12, 92)
        Me.chk_blk_sal_less_stock.Size = New System.Drawing.Size(316, 20)
        Me.chk_blk_sal_less_stock.Text = "Block sales with no stock"
        Me.chk_blk_sale_les_buyprice.Location = New System.Drawing.Point(12, 116)
        Me.chk_blk_sale_les_buyprice.Size = New System.Drawing.Size(316, 20)
        Me.chk_blk_sale_les_buyprice.Text = "Block sales below buy price"
        Me.chk_active.Location = New System.Drawing.Point(12, 140)
        Me.chk_active.Size = New System.Drawing.Size(316, 20)
        Me.chk_active.Text = "Active"
        Me.chk_active.Checked = True
        Me.chk_force_enter_patch.Location = New System.Drawing.Point(12, 164)
        Me.chk_force_enter_patch.Size = New System.Drawing.Size(316, 20)
        Me.chk_force_enter_patch.Text = "Force batch reference"
        Me.btn_ok.Location = New System.Drawing.Point(122, 218)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_cancel.Location = New System.Drawing.Point(228, 218)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(340, 260)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.cmbTaxHeader, Me.chk_saleable_item, Me.chk_open_price, Me.chk_blk_sal_less_stock, Me.chk_blk_sale_les_buyprice, Me.chk_active, Me.chk_force_enter_patch, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Apply To Selected Items"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbTaxHeader As System.Windows.Forms.ComboBox
    Friend WithEvents chk_saleable_item As System.Windows.Forms.CheckBox
    Friend WithEvents chk_open_price As System.Windows.Forms.CheckBox
    Friend WithEvents chk_blk_sal_less_stock As System.Windows.Forms.CheckBox
    Friend WithEvents chk_blk_sale_les_buyprice As System.Windows.Forms.CheckBox
    Friend WithEvents chk_active As System.Windows.Forms.CheckBox
    Friend WithEvents chk_force_enter_patch As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
