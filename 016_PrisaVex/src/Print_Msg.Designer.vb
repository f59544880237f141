<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Print_Msg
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
        Me.btn_yes = New System.Windows.Forms.Button()
        Me.btn_no = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lbl_question.Location = New System.Drawing.Point(12, 12)
        Me.lbl_question.Size = New System.Drawing.Size(236, 30)
        Me.lbl_question.Text = "Saved. Print the document?"
        Me.btn_yes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btn_yes.Location = New System.Drawing.Point(12, 50)
        Me.btn_yes.Size = New System.Drawing.Size(112, 30)
        Me.btn_yes.Text = "Print"
        Me.btn_no.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btn_no.Location = New System.Drawing.Point(136, 50)
        Me.btn_no.Size = New System.Drawing.Size(112, 30)
        Me.btn_no.Text = "No"
        Me.AcceptButton = Me.btn_yes
        Me.CancelButton = Me.btn_no
        Me.ClientSize = New System.Drawing.Size(260, 92)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbl_question, Me.btn_yes, Me.btn_no})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lbl_question As System.Windows.Forms.Label
    Friend WithEvents btn_yes As System.Windows.Forms.Button
    Friend WithEvents btn_no As System.Windows.Forms.Button
End Class
