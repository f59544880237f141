<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Sales_Person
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_code = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.num_comision = New System.Windows.Forms.NumericUpDown()
        Me.btn_new = New System.Windows.Forms.Button()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.btn_close = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_comision, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.Size = New System.Drawing.Size(420, 220)
        Me.Label1.Location = New System.Drawing.Point(12, 245)
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Code"
        Me.txt_code.Location = New System.Drawing.Point(108, 242)
        Me.txt_code.ReadOnly = True
        Me.txt_code.Size = New System.Drawing.Size(120, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 271)
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.Text = "Name"
        Me.txt_name.Location = New System.Drawing.Point(108, 268)
        Me.txt_name.Size = New System.Drawing.Size(324, 20)
        Me.Label3.Location = New System.Drawing.Point(12, 297)
        Me.Label3.Size = New System.Drawing.Size(90, 20)
        Me.Label3.Text = "Commission %"
        Me.num_comision.DecimalPlaces = 2
        Me.num_comision.Location = New System.Drawing.Point(108, 294)
        Me.num_comision.Size = New System.Drawing.Size(120, 20)
        Me.btn_new.Location = New System.Drawing.Point(120, 326)
        Me.btn_new.Size = New System.Drawing.Size(100, 30)
        Me.btn_new.Text = "New"
        Me.btn_save.Location = New System.Drawing.Point(226, 326)
        Me.btn_save.Size = New System.Drawing.Size(100, 30)
        Me.btn_save.Text = "Save"
        Me.btn_close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_close.Location = New System.Drawing.Point(332, 326)
        Me.btn_close.Size = New System.Drawing.Size(100, 30)
        Me.btn_close.Text = "Close"
        Me.CancelButton = Me.btn_close
        Me.ClientSize = New System.Drawing.Size(444, 368)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.DataGridView1, Me.Label1, Me.txt_code, Me.Label2, Me.txt_name, Me.Label3, Me.num_comision, Me.btn_new, Me.btn_save, Me.btn_close})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sales Persons"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_comision, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_name As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents num_comision As System.Windows.Forms.NumericUpDown
    Friend WithEvents btn_new As System.Windows.Forms.Button
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
End Class
