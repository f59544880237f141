<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_find_item_filter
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
        Me.btn_any = New System.Windows.Forms.RadioButton()
        Me.btn_barcode = New System.Windows.Forms.RadioButton()
        Me.btn_item_code = New System.Windows.Forms.RadioButton()
        Me.btn_item_name = New System.Windows.Forms.RadioButton()
        Me.btn_list_of_barcode = New System.Windows.Forms.RadioButton()
        Me.btn_list_of_supp_code = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_price_list = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_units = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_supp_code = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_pub_code = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_auth_code = New System.Windows.Forms.TextBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.btn_any.Location = New System.Drawing.Point(12, 12)
        Me.btn_any.Size = New System.Drawing.Size(170, 20)
        Me.btn_any.Text = "Any"
        Me.btn_any.Checked = True
        Me.btn_barcode.Location = New System.Drawing.Point(190, 12)
        Me.btn_barcode.Size = New System.Drawing.Size(170, 20)
        Me.btn_barcode.Text = "Barcode"
        Me.btn_item_code.Location = New System.Drawing.Point(12, 36)
        Me.btn_item_code.Size = New System.Drawing.Size(170, 20)
        Me.btn_item_code.Text = "Item Code"
        Me.btn_item_name.Location = New System.Drawing.Point(190, 36)
        Me.btn_item_name.Size = New System.Drawing.Size(170, 20)
        Me.btn_item_name.Text = "Item Name"
        Me.btn_list_of_barcode.Location = New System.Drawing.Point(12, 60)
        Me.btn_list_of_barcode.Size = New System.Drawing.Size(170, 20)
        Me.btn_list_of_barcode.Text = "List of barcodes"
        Me.btn_list_of_supp_code.Location = New System.Drawing.Point(190, 60)
        Me.btn_list_of_supp_code.Size = New System.Drawing.Size(170, 20)
        Me.btn_list_of_supp_code.Text = "List of supplier codes"
        Me.Label1.Location = New System.Drawing.Point(12, 99)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Text = "Price List"
        Me.cmb_price_list.Location = New System.Drawing.Point(128, 96)
        Me.cmb_price_list.Size = New System.Drawing.Size(240, 21)
        Me.cmb_price_list.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label2.Location = New System.Drawing.Point(12, 127)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Text = "Unit"
        Me.cmb_units.Location = New System.Drawing.Point(128, 124)
        Me.cmb_units.Size = New System.Drawing.Size(240, 21)
        Me.cmb_units.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label3.Location = New System.Drawing.Point(12, 155)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Text = "Supplier"
        Me.txt_supp_code.Location = New System.Drawing.Point(128, 152)
        Me.txt_supp_code.Size = New System.Drawing.Size(240, 20)
        Me.Label4.Location = New System.Drawing.Point(12, 183)
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.Text = "Publisher"
        Me.txt_pub_code.Location = New System.Drawing.Point(128, 180)
        Me.txt_pub_code.Size = New System.Drawing.Size(240, 20)
        Me.Label5.Location = New System.Drawing.Point(12, 211)
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Label5.Text = "Author"
        Me.txt_auth_code.Location = New System.Drawing.Point(128, 208)
        Me.txt_auth_code.Size = New System.Drawing.Size(240, 20)
        Me.btn_ok.Location = New System.Drawing.Point(162, 348)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_cancel.Location = New System.Drawing.Point(268, 348)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.btn_ok
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(380, 390)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btn_any, Me.btn_barcode, Me.btn_item_code, Me.btn_item_name, Me.btn_list_of_barcode, Me.btn_list_of_supp_code, Me.Label1, Me.cmb_price_list, Me.Label2, Me.cmb_units, Me.Label3, Me.txt_supp_code, Me.Label4, Me.txt_pub_code, Me.Label5, Me.txt_auth_code, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search Filter"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents btn_any As System.Windows.Forms.RadioButton
    Friend WithEvents btn_barcode As System.Windows.Forms.RadioButton
    Friend WithEvents btn_item_code As System.Windows.Forms.RadioButton
    Friend WithEvents btn_item_name As System.Windows.Forms.RadioButton
    Friend WithEvents btn_list_of_barcode As System.Windows.Forms.RadioButton
    Friend WithEvents btn_list_of_supp_code As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_price_list As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmb_units As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_supp_code As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_pub_code As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_auth_code As System.Windows.Forms.TextBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
