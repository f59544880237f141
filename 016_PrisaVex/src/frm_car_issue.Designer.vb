<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_car_issue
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
        Me.pnl_sheet = New System.Windows.Forms.Panel()
        Me.btn_clear = New System.Windows.Forms.Button()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(496, 20)
        Me.Label1.Text = "Drag a box around each damaged part"
        Me.pnl_sheet.Location = New System.Drawing.Point(12, 36)
        Me.pnl_sheet.Size = New System.Drawing.Size(496, 330)
        Me.pnl_sheet.BackColor = System.Drawing.Color.White
        Me.pnl_sheet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btn_clear.Location = New System.Drawing.Point(12, 378)
        Me.btn_clear.Size = New System.Drawing.Size(100, 30)
        Me.btn_clear.Text = "Clear"
        Me.btn_ok.Location = New System.Drawing.Point(302, 378)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.Location = New System.Drawing.Point(408, 378)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(520, 420)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.pnl_sheet, Me.btn_clear, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vehicle Inspection"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnl_sheet As System.Windows.Forms.Panel
    Friend WithEvents btn_clear As System.Windows.Forms.Button
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
