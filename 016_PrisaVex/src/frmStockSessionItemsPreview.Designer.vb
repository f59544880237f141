<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmStockSessionItemsPreview
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        DataGridView1 = New DataGridView()
        Panel1 = New Panel()
        lblCount = New Label()
        btnClose = New Button()
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' DataGridView1
        ' 
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.Dock = DockStyle.Fill
        DataGridView1.ReadOnly = True
        DataGridView1.RowTemplate.Height = 24
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.MultiSelect = False
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(lblCount)
        Panel1.Controls.Add(btnClose)
        Panel1.Dock = DockStyle.Bottom
        Panel1.Height = 50
        ' 
        ' lblCount
        ' 
        lblCount.AutoSize = True
        lblCount.Location = New Point(16, 16)
        lblCount.Text = "Items count: 0"
        ' 
        ' btnClose
        ' 
        btnClose.Anchor = AnchorStyles.Right
        btnClose.Location = New Point(680, 10)
        btnClose.Size = New Size(120, 30)
        btnClose.Text = "Close"
        ' 
        ' frmStockSessionItemsPreview
        ' 
        ClientSize = New Size(820, 520)
        Controls.Add(DataGridView1)
        Controls.Add(Panel1)
        Text = "Stock Session Items"
        StartPosition = FormStartPosition.CenterParent
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblCount As Label
    Friend WithEvents btnClose As Button
End Class
