<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmchangepassword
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_old = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_new = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_confirm = New System.Windows.Forms.TextBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.Text = "User ID"
        Me.TextBox1.Location = New System.Drawing.Point(138, 12)
        Me.TextBox1.Size = New System.Drawing.Size(210, 20)
        Me.TextBox1.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.Text = "User Name"
        Me.TextBox2.Location = New System.Drawing.Point(138, 40)
        Me.TextBox2.Size = New System.Drawing.Size(210, 20)
        Me.TextBox2.ReadOnly = True
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.Text = "Current Password"
        Me.txt_old.Location = New System.Drawing.Point(138, 68)
        Me.txt_old.Size = New System.Drawing.Size(210, 20)
        Me.txt_old.UseSystemPasswordChar = True
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.Text = "New Password"
        Me.txt_new.Location = New System.Drawing.Point(138, 96)
        Me.txt_new.Size = New System.Drawing.Size(210, 20)
        Me.txt_new.UseSystemPasswordChar = True
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Text = "Confirm Password"
        Me.txt_confirm.Location = New System.Drawing.Point(138, 124)
        Me.txt_confirm.Size = New System.Drawing.Size(210, 20)
        Me.txt_confirm.UseSystemPasswordChar = True
        Me.btn_ok.Location = New System.Drawing.Point(142, 178)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "Change"
        Me.btn_cancel.Location = New System.Drawing.Point(248, 178)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.btn_ok
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(360, 220)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TextBox1, Me.Label2, Me.TextBox2, Me.Label3, Me.txt_old, Me.Label4, Me.txt_new, Me.Label5, Me.txt_confirm, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change Password"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_old As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_new As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_confirm As System.Windows.Forms.TextBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
