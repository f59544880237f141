<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_jewelery_details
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
        Me.dg_items = New System.Windows.Forms.DataGridView()
        Me.lbl_total = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.dg_items.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_items.ReadOnly = True
        Me.dg_items.AllowUserToAddRows = False
        Me.dg_items.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.lbl_total.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbl_total.Size = New System.Drawing.Size(700, 26)
        Me.ClientSize = New System.Drawing.Size(700, 450)
        Me.Controls.Add(Me.dg_items)
        Me.Controls.Add(Me.lbl_total)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Jewellery Details"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents dg_items As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_total As System.Windows.Forms.Label
End Class
