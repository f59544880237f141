<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_textmsg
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
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.RichTextBox1.Location = New System.Drawing.Point(12, 12)
        Me.RichTextBox1.Size = New System.Drawing.Size(496, 298)
        Me.RichTextBox1.ReadOnly = True
        Me.btn_close.Location = New System.Drawing.Point(408, 318)
        Me.btn_close.Size = New System.Drawing.Size(100, 30)
        Me.btn_close.Text = "Close"
        Me.btn_close.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.btn_close
        Me.CancelButton = Me.btn_close
        Me.ClientSize = New System.Drawing.Size(520, 360)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.RichTextBox1, Me.btn_close})
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Message"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents btn_close As System.Windows.Forms.Button
End Class
