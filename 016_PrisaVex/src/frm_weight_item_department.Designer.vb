<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_weight_item_department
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
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_barcode_format = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_price_format = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_price_adjust = New System.Windows.Forms.TextBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Text = "Department Code"
        Me.txt_code.Location = New System.Drawing.Point(128, 12)
        Me.txt_code.Size = New System.Drawing.Size(200, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Text = "Name"
        Me.txt_name.Location = New System.Drawing.Point(128, 38)
        Me.txt_name.Size = New System.Drawing.Size(200, 20)
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Text = "Barcode Format"
        Me.txt_barcode_format.Location = New System.Drawing.Point(128, 64)
        Me.txt_barcode_format.Size = New System.Drawing.Size(200, 20)
        Me.Label4.Location = New System.Drawing.Point(12, 93)
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.Text = "Price Format"
        Me.txt_price_format.Location = New System.Drawing.Point(128, 90)
        Me.txt_price_format.Size = New System.Drawing.Size(200, 20)
        Me.Label5.Location = New System.Drawing.Point(12, 119)
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Label5.Text = "Price Adjust"
        Me.txt_price_adjust.Location = New System.Drawing.Point(128, 116)
        Me.txt_price_adjust.Size = New System.Drawing.Size(200, 20)
        Me.txt_price_adjust.Text = "1"
        Me.btn_ok.Location = New System.Drawing.Point(122, 150)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Location = New System.Drawing.Point(228, 150)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.AcceptButton = Me.btn_ok
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(342, 192)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txt_code, Me.Label2, Me.txt_name, Me.Label3, Me.txt_barcode_format, Me.Label4, Me.txt_price_format, Me.Label5, Me.txt_price_adjust, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Weighed Items Department"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_name As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_barcode_format As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_price_format As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_price_adjust As System.Windows.Forms.TextBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
