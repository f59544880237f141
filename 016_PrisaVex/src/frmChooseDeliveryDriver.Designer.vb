<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmChooseDeliveryDriver
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        TableLayoutPanel1 = New TableLayoutPanel()
        pnlFooter = New Panel()
        pnlFilters = New Panel()
        btnFilterOthers = New Button()
        btnFilterSelected = New Button()
        btnFilterAll = New Button()
        dgvDrivers = New DataGridView()
        btnChoose = New Button()
        btnCancel = New Button()
        TableLayoutPanel1.SuspendLayout()
        pnlFooter.SuspendLayout()
        pnlFilters.SuspendLayout()
        CType(dgvDrivers, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 1
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Controls.Add(dgvDrivers, 0, 1)
        TableLayoutPanel1.Controls.Add(pnlFooter, 0, 2)
        TableLayoutPanel1.Controls.Add(pnlFilters, 0, 0)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 3
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 62F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 60F))
        TableLayoutPanel1.Size = New Size(751, 456)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' pnlFilters
        ' 
        pnlFilters.BackColor = Color.White
        pnlFilters.Controls.Add(btnFilterOthers)
        pnlFilters.Controls.Add(btnFilterSelected)
        pnlFilters.Controls.Add(btnFilterAll)
        pnlFilters.Dock = DockStyle.Fill
        pnlFilters.Location = New Point(3, 3)
        pnlFilters.Name = "pnlFilters"
        pnlFilters.Size = New Size(745, 56)
        pnlFilters.TabIndex = 2
        ' 
        ' btnFilterOthers
        ' 
        btnFilterOthers.Location = New Point(353, 8)
        btnFilterOthers.Name = "btnFilterOthers"
        btnFilterOthers.Size = New Size(160, 38)
        btnFilterOthers.TabIndex = 2
        btnFilterOthers.Text = "Other Drivers"
        btnFilterOthers.UseVisualStyleBackColor = True
        ' 
        ' btnFilterSelected
        ' 
        btnFilterSelected.Location = New Point(179, 8)
        btnFilterSelected.Name = "btnFilterSelected"
        btnFilterSelected.Size = New Size(160, 38)
        btnFilterSelected.TabIndex = 1
        btnFilterSelected.Text = "Selected Driver"
        btnFilterSelected.UseVisualStyleBackColor = True
        ' 
        ' btnFilterAll
        ' 
        btnFilterAll.Location = New Point(8, 8)
        btnFilterAll.Name = "btnFilterAll"
        btnFilterAll.Size = New Size(160, 38)
        btnFilterAll.TabIndex = 0
        btnFilterAll.Text = "All Drivers"
        btnFilterAll.UseVisualStyleBackColor = True
        ' 
        ' pnlFooter
        ' 
        pnlFooter.BackgroundImage = My.Resources.Resources.backgroundTexture
        pnlFooter.BackgroundImageLayout = ImageLayout.Stretch
        pnlFooter.Controls.Add(btnCancel)
        pnlFooter.Controls.Add(btnChoose)
        pnlFooter.Dock = DockStyle.Fill
        pnlFooter.Location = New Point(3, 399)
        pnlFooter.Name = "pnlFooter"
        pnlFooter.Size = New Size(745, 54)
        pnlFooter.TabIndex = 0
        ' 
        ' dgvDrivers
        ' 
        dgvDrivers.AllowUserToAddRows = False
        dgvDrivers.AllowUserToDeleteRows = False
        dgvDrivers.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvDrivers.Dock = DockStyle.Fill
        dgvDrivers.Location = New Point(3, 65)
        dgvDrivers.Name = "dgvDrivers"
        dgvDrivers.ReadOnly = True
        dgvDrivers.RowHeadersWidth = 51
        dgvDrivers.RowTemplate.Height = 24
        dgvDrivers.Size = New Size(745, 328)
        dgvDrivers.TabIndex = 1
        ' 
        ' btnChoose
        ' 
        btnChoose.Image = My.Resources.Resources.checkx32
        btnChoose.ImageAlign = ContentAlignment.MiddleLeft
        btnChoose.Location = New Point(576, 8)
        btnChoose.Name = "btnChoose"
        btnChoose.Size = New Size(160, 40)
        btnChoose.TabIndex = 0
        btnChoose.Text = "Choose"
        btnChoose.UseVisualStyleBackColor = True
        ' 
        ' btnCancel
        ' 
        btnCancel.Image = My.Resources.Resources.Closeing24
        btnCancel.ImageAlign = ContentAlignment.MiddleLeft
        btnCancel.Location = New Point(8, 8)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(160, 40)
        btnCancel.TabIndex = 1
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' frmChooseDeliveryDriver
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(751, 456)
        Controls.Add(TableLayoutPanel1)
        Name = "frmChooseDeliveryDriver"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Choose Delivery Driver"
        TableLayoutPanel1.ResumeLayout(False)
        pnlFooter.ResumeLayout(False)
        pnlFilters.ResumeLayout(False)
        CType(dgvDrivers, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents pnlFilters As Panel
    Friend WithEvents dgvDrivers As DataGridView
    Friend WithEvents btnChoose As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnFilterOthers As Button
    Friend WithEvents btnFilterSelected As Button
    Friend WithEvents btnFilterAll As Button
End Class
