<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAutoArrangeOptions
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
        Me.nm_hgap = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nm_vgap = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nm_padding = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nm_per_row = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.nm_max_rows = New System.Windows.Forms.NumericUpDown()
        Me.chk_width = New System.Windows.Forms.CheckBox()
        Me.nm_width = New System.Windows.Forms.NumericUpDown()
        Me.chk_height = New System.Windows.Forms.CheckBox()
        Me.nm_height = New System.Windows.Forms.NumericUpDown()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        CType(Me.nm_hgap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_vgap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_padding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_per_row, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_max_rows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_width, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nm_height, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Text = "Horizontal gap"
        Me.nm_hgap.Location = New System.Drawing.Point(138, 12)
        Me.nm_hgap.Size = New System.Drawing.Size(100, 20)
        Me.nm_hgap.Maximum = 1000
        Me.nm_hgap.Value = 12
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Text = "Vertical gap"
        Me.nm_vgap.Location = New System.Drawing.Point(138, 40)
        Me.nm_vgap.Size = New System.Drawing.Size(100, 20)
        Me.nm_vgap.Maximum = 1000
        Me.nm_vgap.Value = 12
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Text = "Padding"
        Me.nm_padding.Location = New System.Drawing.Point(138, 68)
        Me.nm_padding.Size = New System.Drawing.Size(100, 20)
        Me.nm_padding.Maximum = 1000
        Me.nm_padding.Value = 10
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.Text = "Tables a row (0 auto)"
        Me.nm_per_row.Location = New System.Drawing.Point(138, 96)
        Me.nm_per_row.Size = New System.Drawing.Size(100, 20)
        Me.nm_per_row.Maximum = 100
        Me.nm_per_row.Value = 0
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Label5.Text = "Most rows (0 any)"
        Me.nm_max_rows.Location = New System.Drawing.Point(138, 124)
        Me.nm_max_rows.Size = New System.Drawing.Size(100, 20)
        Me.nm_max_rows.Maximum = 100
        Me.nm_max_rows.Value = 0
        Me.chk_width.Location = New System.Drawing.Point(12, 154)
        Me.chk_width.Size = New System.Drawing.Size(120, 20)
        Me.chk_width.Text = "Set width"
        Me.nm_width.Location = New System.Drawing.Point(138, 152)
        Me.nm_width.Size = New System.Drawing.Size(100, 20)
        Me.nm_width.Maximum = 2000
        Me.nm_width.Value = 100
        Me.chk_height.Location = New System.Drawing.Point(12, 182)
        Me.chk_height.Size = New System.Drawing.Size(120, 20)
        Me.chk_height.Text = "Set height"
        Me.nm_height.Location = New System.Drawing.Point(138, 180)
        Me.nm_height.Size = New System.Drawing.Size(100, 20)
        Me.nm_height.Maximum = 2000
        Me.nm_height.Value = 100
        Me.btn_ok.Location = New System.Drawing.Point(42, 288)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_cancel.Location = New System.Drawing.Point(148, 288)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.btn_ok
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(260, 330)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.nm_hgap, Me.Label2, Me.nm_vgap, Me.Label3, Me.nm_padding, Me.Label4, Me.nm_per_row, Me.Label5, Me.nm_max_rows, Me.chk_width, Me.nm_width, Me.chk_height, Me.nm_height, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auto Arrange"
        CType(Me.nm_hgap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_vgap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_padding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_per_row, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_max_rows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_width, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nm_height, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nm_hgap As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nm_vgap As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nm_padding As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nm_per_row As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nm_max_rows As System.Windows.Forms.NumericUpDown
    Friend WithEvents chk_width As System.Windows.Forms.CheckBox
    Friend WithEvents nm_width As System.Windows.Forms.NumericUpDown
    Friend WithEvents chk_height As System.Windows.Forms.CheckBox
    Friend WithEvents nm_height As System.Windows.Forms.NumericUpDown
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
