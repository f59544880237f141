<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_lab_order_operation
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
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_status = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.TreeView1.Location = New System.Drawing.Point(12, 12)
        Me.TreeView1.Size = New System.Drawing.Size(336, 270)
        Me.TreeView1.HideSelection = False
        Me.Label1.Location = New System.Drawing.Point(12, 293)
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "Status"
        Me.cmb_status.Location = New System.Drawing.Point(88, 290)
        Me.cmb_status.Size = New System.Drawing.Size(200, 21)
        Me.cmb_status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label2.Location = New System.Drawing.Point(12, 320)
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Text = "Note"
        Me.TextBox1.Location = New System.Drawing.Point(88, 318)
        Me.TextBox1.Size = New System.Drawing.Size(260, 90)
        Me.TextBox1.Multiline = True
        Me.btn_ok.Location = New System.Drawing.Point(142, 418)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.Location = New System.Drawing.Point(248, 418)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(360, 460)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TreeView1, Me.Label1, Me.cmb_status, Me.Label2, Me.TextBox1, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Start Operation"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmb_status As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
