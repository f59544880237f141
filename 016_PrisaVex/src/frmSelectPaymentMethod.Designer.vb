<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelectPaymentMethod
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
        Me.Usr_paymentmethod1 = New PrisaVex.usr_paymentmethod()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Usr_paymentmethod1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btn_cancel.Size = New System.Drawing.Size(480, 36)
        Me.btn_cancel.Text = "Cancel"
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(480, 360)
        Me.Controls.Add(Me.Usr_paymentmethod1)
        Me.Controls.Add(Me.btn_cancel)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Payment Method"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Usr_paymentmethod1 As usr_paymentmethod
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
