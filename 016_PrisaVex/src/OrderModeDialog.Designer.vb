<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OrderModeDialog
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
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btn_cancel.Size = New System.Drawing.Size(460, 36)
        Me.btn_cancel.Text = "Cancel"
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(460, 260)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.btn_cancel)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Order Mode"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
