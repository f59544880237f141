<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_author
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
        Me.btn_new = New System.Windows.Forms.Button()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Code"
        Me.txt_code.Location = New System.Drawing.Point(78, 12)
        Me.txt_code.Size = New System.Drawing.Size(120, 20)
        Me.txt_code.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "Name"
        Me.txt_name.Location = New System.Drawing.Point(78, 40)
        Me.txt_name.Size = New System.Drawing.Size(290, 20)
        Me.btn_new.Location = New System.Drawing.Point(56, 88)
        Me.btn_new.Size = New System.Drawing.Size(100, 30)
        Me.btn_new.Text = "New"
        Me.btn_save.Location = New System.Drawing.Point(162, 88)
        Me.btn_save.Size = New System.Drawing.Size(100, 30)
        Me.btn_save.Text = "Save"
        Me.btn_close.Location = New System.Drawing.Point(268, 88)
        Me.btn_close.Size = New System.Drawing.Size(100, 30)
        Me.btn_close.Text = "Close"
        Me.btn_close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.btn_save
        Me.CancelButton = Me.btn_close
        Me.ClientSize = New System.Drawing.Size(380, 130)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txt_code, Me.Label2, Me.txt_name, Me.btn_new, Me.btn_save, Me.btn_close})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Author"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_name As System.Windows.Forms.TextBox
    Friend WithEvents btn_new As System.Windows.Forms.Button
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
End Class
