<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_about_us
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
        Me.lbl_product = New System.Windows.Forms.Label()
        Me.lbl_version = New System.Windows.Forms.Label()
        Me.lbl_company = New System.Windows.Forms.Label()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lbl_product.Location = New System.Drawing.Point(12, 12)
        Me.lbl_product.Size = New System.Drawing.Size(316, 24)
        Me.lbl_product.Text = ""
        Me.lbl_product.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_version.Location = New System.Drawing.Point(12, 44)
        Me.lbl_version.Size = New System.Drawing.Size(316, 20)
        Me.lbl_version.Text = ""
        Me.lbl_company.Location = New System.Drawing.Point(12, 68)
        Me.lbl_company.Size = New System.Drawing.Size(316, 20)
        Me.lbl_company.Text = ""
        Me.btn_ok.Location = New System.Drawing.Point(228, 108)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.btn_ok
        Me.CancelButton = Me.btn_ok
        Me.ClientSize = New System.Drawing.Size(340, 150)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbl_product, Me.lbl_version, Me.lbl_company, Me.btn_ok})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lbl_product As System.Windows.Forms.Label
    Friend WithEvents lbl_version As System.Windows.Forms.Label
    Friend WithEvents lbl_company As System.Windows.Forms.Label
    Friend WithEvents btn_ok As System.Windows.Forms.Button
End Class
