<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_bulk_promotion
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
        Me.lbl_format = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.pnl_buttons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lbl_format.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl_format.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbl_format.Size = New System.Drawing.Size(520, 28)
        Me.lbl_format.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RichTextBox1.AcceptsTab = True
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.WordWrap = False
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.pnl_buttons.Controls.AddRange(New System.Windows.Forms.Control() {Me.btn_ok, Me.btn_cancel})
        Me.pnl_buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl_buttons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.pnl_buttons.Size = New System.Drawing.Size(520, 40)
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(520, 400)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.lbl_format)
        Me.Controls.Add(Me.pnl_buttons)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Paste Lines"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lbl_format As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents pnl_buttons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
