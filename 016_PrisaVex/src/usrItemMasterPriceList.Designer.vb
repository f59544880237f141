<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usrItemMasterPriceList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.dgPriceList = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnAddPrice = New System.Windows.Forms.ToolStripButton()
        Me.btnRemovePrice = New System.Windows.Forms.ToolStripButton()
        Me.btnGenerateBarcode = New System.Windows.Forms.ToolStripButton()
        Me.btnItemHistory = New System.Windows.Forms.ToolStripButton()
        Me.btnStockDetails = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgPriceList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.White
        Me.GroupBox3.Controls.Add(Me.dgPriceList)
        Me.GroupBox3.Controls.Add(Me.ToolStrip2)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBox3.Size = New System.Drawing.Size(789, 332)
        Me.GroupBox3.TabIndex = 166
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Price list"
        '
        'dgPriceList
        '
        Me.dgPriceList.AllowUserToAddRows = False
        Me.dgPriceList.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgPriceList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgPriceList.ColumnHeadersHeight = 34
        Me.dgPriceList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgPriceList.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgPriceList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgPriceList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.None
        Me.dgPriceList.BackgroundColor = System.Drawing.Color.White
        Me.dgPriceList.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.dgPriceList.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgPriceList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgPriceList.EnableHeadersVisualStyles = False
        Me.dgPriceList.GridColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.dgPriceList.Location = New System.Drawing.Point(8, 23)
        Me.dgPriceList.Name = "dgPriceList"
        Me.dgPriceList.RowHeadersWidth = 36
        Me.dgPriceList.RowTemplate.Height = 28
        Me.dgPriceList.Size = New System.Drawing.Size(773, 263)
        Me.dgPriceList.TabIndex = 0
        Me.dgPriceList.AccessibleName = "Item price list"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AutoSize = False
        Me.ToolStrip2.BackColor = System.Drawing.Color.White
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddPrice, Me.btnRemovePrice, Me.btnGenerateBarcode, Me.btnItemHistory, Me.btnStockDetails})
        Me.ToolStrip2.Location = New System.Drawing.Point(8, 286)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(8, 3, 8, 3)
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip2.Size = New System.Drawing.Size(773, 38)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnAddPrice
        '
        Me.btnAddPrice.Image = My.Resources.Resources.add16x16
        Me.btnAddPrice.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddPrice.Name = "btnAddPrice"
        Me.btnAddPrice.Size = New System.Drawing.Size(97, 34)
        Me.btnAddPrice.Text = "Add Price"
        '
        'btnRemovePrice
        '
        Me.btnRemovePrice.Image = My.Resources.Resources.delete16
        Me.btnRemovePrice.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRemovePrice.Name = "btnRemovePrice"
        Me.btnRemovePrice.Size = New System.Drawing.Size(123, 34)
        Me.btnRemovePrice.Text = "Remove Price"
        '
        'btnGenerateBarcode
        '
        Me.btnGenerateBarcode.Image = My.Resources.Resources.Barcode_copy2
        Me.btnGenerateBarcode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGenerateBarcode.Name = "btnGenerateBarcode"
        Me.btnGenerateBarcode.Size = New System.Drawing.Size(152, 34)
        Me.btnGenerateBarcode.Text = "Generate Barcode"
        '
        'btnItemHistory
        '
        Me.btnItemHistory.Image = My.Resources.Resources.cancelbill24
        Me.btnItemHistory.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItemHistory.Name = "btnItemHistory"
        Me.btnItemHistory.Size = New System.Drawing.Size(114, 34)
        Me.btnItemHistory.Text = "Item History"
        AddHandler Me.btnItemHistory.Click, AddressOf Me.btnItemHistory_Click_1
        '
        'btnStockDetails
        '
        Me.btnStockDetails.Image = My.Resources.Resources.newsletter
        Me.btnStockDetails.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStockDetails.Name = "btnStockDetails"
        Me.btnStockDetails.Size = New System.Drawing.Size(119, 34)
        Me.btnStockDetails.Text = "Stock Details"
        '
        'usrItemMasterPriceList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.GroupBox3)
        Me.MinimumSize = New System.Drawing.Size(0, 220)
        Me.Name = "usrItemMasterPriceList"
        Me.Size = New System.Drawing.Size(789, 332)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dgPriceList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents dgPriceList As DataGridView
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents btnAddPrice As ToolStripButton
    Friend WithEvents btnRemovePrice As ToolStripButton
    Friend WithEvents btnGenerateBarcode As ToolStripButton
    Friend WithEvents btnItemHistory As ToolStripButton
    Friend WithEvents btnStockDetails As ToolStripButton
End Class
