<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_email_signature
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
        Me.UcRTFEditor1 = New PrisaVex.ucRTFEditor()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.UcRTFEditor1.Location = New System.Drawing.Point(12, 12)
        Me.UcRTFEditor1.Size = New System.Drawing.Size(616, 378)
        Me.btn_ok.Location = New System.Drawing.Point(422, 398)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_cancel.Location = New System.Drawing.Point(528, 398)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(640, 440)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.UcRTFEditor1, Me.btn_ok, Me.btn_cancel})
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mail Signature"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents UcRTFEditor1 As PrisaVex.ucRTFEditor
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
