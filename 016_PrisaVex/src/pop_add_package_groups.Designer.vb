<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pop_add_package_groups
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
        Me.txt_group_name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_color = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btn_font_color = New System.Windows.Forms.Button()
        Me.chk_update_price = New System.Windows.Forms.CheckBox()
        Me.chk_ask_empoyee = New System.Windows.Forms.CheckBox()
        Me.chk_change_qty = New System.Windows.Forms.CheckBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Group Name"
        Me.txt_group_name.Location = New System.Drawing.Point(118, 12)
        Me.txt_group_name.Size = New System.Drawing.Size(200, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Button Color"
        Me.btn_color.BackColor = System.Drawing.Color.White
        Me.btn_color.Location = New System.Drawing.Point(118, 40)
        Me.btn_color.Size = New System.Drawing.Size(60, 25)
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Font Color"
        Me.btn_font_color.BackColor = System.Drawing.Color.Black
        Me.btn_font_color.Location = New System.Drawing.Point(118, 70)
        Me.btn_font_color.Size = New System.Drawing.Size(60, 25)
        Me.chk_update_price.Location = New System.Drawing.Point(12, 102)
        Me.chk_update_price.Size = New System.Drawing.Size(300, 22)
        Me.chk_update_price.Text = "Allow changing the package price"
        Me.chk_ask_empoyee.Location = New System.Drawing.Point(12, 126)
        Me.chk_ask_empoyee.Size = New System.Drawing.Size(300, 22)
        Me.chk_ask_empoyee.Text = "Ask for the employee"
        Me.chk_change_qty.Location = New System.Drawing.Point(12, 150)
        Me.chk_change_qty.Size = New System.Drawing.Size(300, 22)
        Me.chk_change_qty.Text = "Allow changing the quantity"
        Me.btn_ok.Location = New System.Drawing.Point(112, 182)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Location = New System.Drawing.Point(218, 182)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.AcceptButton = Me.btn_ok
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(332, 224)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txt_group_name, Me.Label2, Me.btn_color, Me.Label3, Me.btn_font_color, Me.chk_update_price, Me.chk_ask_empoyee, Me.chk_change_qty, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Package Group"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_group_name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_color As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_font_color As System.Windows.Forms.Button
    Friend WithEvents chk_update_price As System.Windows.Forms.CheckBox
    Friend WithEvents chk_ask_empoyee As System.Windows.Forms.CheckBox
    Friend WithEvents chk_change_qty As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
