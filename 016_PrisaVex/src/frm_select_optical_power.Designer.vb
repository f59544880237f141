<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_select_optical_power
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
        Me.txt_sph = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_cyl = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_adds = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(50, 20)
        Me.Label1.Text = "Sph"
        Me.txt_sph.Location = New System.Drawing.Point(62, 12)
        Me.txt_sph.Size = New System.Drawing.Size(70, 20)
        Me.txt_sph.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(140, 15)
        Me.Label2.Size = New System.Drawing.Size(50, 20)
        Me.Label2.Text = "Cyl"
        Me.txt_cyl.Location = New System.Drawing.Point(190, 12)
        Me.txt_cyl.Size = New System.Drawing.Size(70, 20)
        Me.txt_cyl.ReadOnly = True
        Me.Label3.Location = New System.Drawing.Point(268, 15)
        Me.Label3.Size = New System.Drawing.Size(50, 20)
        Me.Label3.Text = "Adds"
        Me.txt_adds.Location = New System.Drawing.Point(318, 12)
        Me.txt_adds.Size = New System.Drawing.Size(70, 20)
        Me.txt_adds.ReadOnly = True
        Me.DataGridView1.Location = New System.Drawing.Point(12, 42)
        Me.DataGridView1.Size = New System.Drawing.Size(376, 268)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ReadOnly = True
        Me.btn_ok.Location = New System.Drawing.Point(182, 318)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.Location = New System.Drawing.Point(288, 318)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(400, 360)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txt_sph, Me.Label2, Me.txt_cyl, Me.Label3, Me.txt_adds, Me.DataGridView1, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Power"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_sph As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_cyl As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_adds As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
