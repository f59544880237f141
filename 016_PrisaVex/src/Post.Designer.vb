<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Post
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
        Me.lbl_question = New System.Windows.Forms.Label()
        Me.btn_post = New System.Windows.Forms.Button()
        Me.btn_open = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lbl_question.Location = New System.Drawing.Point(12, 12)
        Me.lbl_question.Size = New System.Drawing.Size(336, 40)
        Me.lbl_question.Text = "Post the document now, or save it open to edit later?"
        Me.btn_post.Location = New System.Drawing.Point(12, 60)
        Me.btn_post.Size = New System.Drawing.Size(106, 30)
        Me.btn_post.Text = "Post"
        Me.btn_open.Location = New System.Drawing.Point(127, 60)
        Me.btn_open.Size = New System.Drawing.Size(106, 30)
        Me.btn_open.Text = "Save Open"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Location = New System.Drawing.Point(242, 60)
        Me.btn_cancel.Size = New System.Drawing.Size(106, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.AcceptButton = Me.btn_post
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(360, 102)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbl_question, Me.btn_post, Me.btn_open, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lbl_question As System.Windows.Forms.Label
    Friend WithEvents btn_post As System.Windows.Forms.Button
    Friend WithEvents btn_open As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
