<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmKitchenPrinterInput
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
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbTemplate = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbPrintType = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.nmMaxBills = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nmColumns = New System.Windows.Forms.NumericUpDown()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nmMaxBills, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Name"
        Me.txtName.Location = New System.Drawing.Point(118, 12)
        Me.txtName.Size = New System.Drawing.Size(290, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Printer"
        Me.txtPath.Location = New System.Drawing.Point(118, 40)
        Me.txtPath.Size = New System.Drawing.Size(220, 20)
        Me.btnBrowse.Location = New System.Drawing.Point(344, 38)
        Me.btnBrowse.Size = New System.Drawing.Size(64, 24)
        Me.btnBrowse.Text = "..."
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Template"
        Me.cmbTemplate.Location = New System.Drawing.Point(118, 68)
        Me.cmbTemplate.Size = New System.Drawing.Size(290, 21)
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.Text = "Type"
        Me.cmbPrintType.Location = New System.Drawing.Point(118, 96)
        Me.cmbPrintType.Size = New System.Drawing.Size(150, 21)
        Me.cmbPrintType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.Text = "Max Bills"
        Me.nmMaxBills.Location = New System.Drawing.Point(118, 124)
        Me.nmMaxBills.Size = New System.Drawing.Size(80, 20)
        Me.nmMaxBills.Minimum = 0
        Me.nmMaxBills.Maximum = 100
        Me.nmMaxBills.Value = 4
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.Size = New System.Drawing.Size(100, 20)
        Me.Label6.Text = "Columns"
        Me.nmColumns.Location = New System.Drawing.Point(118, 152)
        Me.nmColumns.Size = New System.Drawing.Size(80, 20)
        Me.nmColumns.Minimum = 0
        Me.nmColumns.Maximum = 20
        Me.nmColumns.Value = 1
        Me.btnOk.Location = New System.Drawing.Point(202, 194)
        Me.btnOk.Size = New System.Drawing.Size(100, 30)
        Me.btnOk.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(308, 194)
        Me.btnCancel.Size = New System.Drawing.Size(100, 30)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 236)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtName, Me.Label2, Me.txtPath, Me.btnBrowse, Me.Label3, Me.cmbTemplate, Me.Label4, Me.cmbPrintType, Me.Label5, Me.nmMaxBills, Me.Label6, Me.nmColumns, Me.btnOk, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Kitchen Printer"
        CType(Me.nmMaxBills, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbPrintType As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nmMaxBills As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nmColumns As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
