<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class freight_List_Help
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
        Me.TXTFIND = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Find"
        Me.TXTFIND.Location = New System.Drawing.Point(78, 12)
        Me.TXTFIND.Size = New System.Drawing.Size(300, 20)
        Me.DataGridView1.Location = New System.Drawing.Point(12, 40)
        Me.DataGridView1.Size = New System.Drawing.Size(536, 310)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ReadOnly = True
        Me.btn_ok.Location = New System.Drawing.Point(342, 358)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.Location = New System.Drawing.Point(448, 358)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(560, 400)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.TXTFIND, Me.DataGridView1, Me.btn_ok, Me.btn_cancel})
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find Freight"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTFIND As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
