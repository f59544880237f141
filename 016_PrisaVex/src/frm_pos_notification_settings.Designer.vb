<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_pos_notification_settings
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
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.pnl_buttons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "Save"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.pnl_buttons.Controls.AddRange(New System.Windows.Forms.Control() {Me.btn_cancel, Me.btn_ok})
        Me.pnl_buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl_buttons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.pnl_buttons.Size = New System.Drawing.Size(460, 40)
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(460, 420)
        Me.Controls.Add(Me.PropertyGrid1)
        Me.Controls.Add(Me.pnl_buttons)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Order Notification Settings"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents pnl_buttons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
