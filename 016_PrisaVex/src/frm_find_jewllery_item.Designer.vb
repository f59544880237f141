<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_find_jewllery_item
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
        Me.txt_find = New System.Windows.Forms.TextBox()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.pnl_buttons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.txt_find.Dock = System.Windows.Forms.DockStyle.Top
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid.MultiSelect = False
        Me.Grid.ReadOnly = True
        Me.Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.pnl_buttons.Controls.AddRange(New System.Windows.Forms.Control() {Me.btn_cancel, Me.btn_ok})
        Me.pnl_buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl_buttons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.pnl_buttons.Size = New System.Drawing.Size(700, 40)
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(700, 450)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.txt_find)
        Me.Controls.Add(Me.pnl_buttons)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find Jewellery Item"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents txt_find As System.Windows.Forms.TextBox
    Friend WithEvents Grid As System.Windows.Forms.DataGridView
    Friend WithEvents pnl_buttons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
