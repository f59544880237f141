<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
     Partial Class frmStockTakeEdit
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
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.stockHeaderLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtDocDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDocRef = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmb_period = New System.Windows.Forms.ComboBox()
        Me.lbl_branch = New System.Windows.Forms.Label()
        Me.cmb_branch_master = New System.Windows.Forms.ComboBox()
        Me.cmb_inv = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btnKeyboard = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteDocument = New System.Windows.Forms.ToolStripButton()
        Me.pnlgrid = New System.Windows.Forms.Panel()
        Me.usrDocumentTransactions1 = New PrisaVex.UsrDocumentTransactions()
        Me.mainLayout.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.stockHeaderLayout.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlgrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.mainLayout.Controls.Add(Me.Panel1, 0, 1)
        Me.mainLayout.Controls.Add(Me.pnlgrid, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Size = New System.Drawing.Size(1162, 582)
        Me.mainLayout.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.stockHeaderLayout)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 48)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(8, 6, 8, 6)
        Me.Panel1.Size = New System.Drawing.Size(1162, 76)
        Me.Panel1.TabIndex = 0
        '
        'stockHeaderLayout
        '
        Me.stockHeaderLayout.AutoSize = True
        Me.stockHeaderLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.stockHeaderLayout.ColumnCount = 8
        Me.stockHeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.stockHeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.stockHeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.stockHeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.stockHeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 260.0!))
        Me.stockHeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 16.0!))
        Me.stockHeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.stockHeaderLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.stockHeaderLayout.Controls.Add(Me.Label2, 0, 0)
        Me.stockHeaderLayout.Controls.Add(Me.txtDocRef, 1, 0)
        Me.stockHeaderLayout.Controls.Add(Me.Label3, 3, 0)
        Me.stockHeaderLayout.Controls.Add(Me.dtDocDate, 4, 0)
        Me.stockHeaderLayout.Controls.Add(Me.Label1, 6, 0)
        Me.stockHeaderLayout.Controls.Add(Me.cmb_period, 7, 0)
        Me.stockHeaderLayout.Controls.Add(Me.lbl_branch, 0, 1)
        Me.stockHeaderLayout.Controls.Add(Me.cmb_branch_master, 1, 1)
        Me.stockHeaderLayout.Controls.Add(Me.Label9, 3, 1)
        Me.stockHeaderLayout.Controls.Add(Me.cmb_inv, 4, 1)
        Me.stockHeaderLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.stockHeaderLayout.Location = New System.Drawing.Point(8, 6)
        Me.stockHeaderLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.stockHeaderLayout.Name = "stockHeaderLayout"
        Me.stockHeaderLayout.RowCount = 2
        Me.stockHeaderLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.stockHeaderLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.stockHeaderLayout.Size = New System.Drawing.Size(1146, 64)
        Me.stockHeaderLayout.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(294, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 32)
        Me.Label3.TabIndex = 103
        Me.Label3.Text = "Doc.Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtDocDate
        '
        Me.dtDocDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtDocDate.Location = New System.Drawing.Point(378, 3)
        Me.dtDocDate.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dtDocDate.Name = "dtDocDate"
        Me.dtDocDate.Size = New System.Drawing.Size(252, 22)
        Me.dtDocDate.TabIndex = 102
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(4, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 32)
        Me.Label2.TabIndex = 101
        Me.Label2.Text = "Doc. Ref."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDocRef
        '
        Me.txtDocRef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDocRef.Location = New System.Drawing.Point(88, 3)
        Me.txtDocRef.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtDocRef.Name = "txtDocRef"
        Me.txtDocRef.ReadOnly = True
        Me.txtDocRef.Size = New System.Drawing.Size(182, 22)
        Me.txtDocRef.TabIndex = 100
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(654, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 32)
        Me.Label1.TabIndex = 99
        Me.Label1.Text = "Period"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_period
        '
        Me.cmb_period.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_period.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_period.FormattingEnabled = True
        Me.cmb_period.Location = New System.Drawing.Point(738, 3)
        Me.cmb_period.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmb_period.Name = "cmb_period"
        Me.cmb_period.Size = New System.Drawing.Size(404, 24)
        Me.cmb_period.TabIndex = 98
        '
        'lbl_branch
        '
        Me.lbl_branch.AutoSize = True
        Me.lbl_branch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_branch.Location = New System.Drawing.Point(4, 32)
        Me.lbl_branch.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_branch.Name = "lbl_branch"
        Me.lbl_branch.Size = New System.Drawing.Size(76, 32)
        Me.lbl_branch.TabIndex = 97
        Me.lbl_branch.Text = "Branch"
        Me.lbl_branch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_branch_master
        '
        Me.cmb_branch_master.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch_master.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_branch_master.FormattingEnabled = True
        Me.cmb_branch_master.Location = New System.Drawing.Point(88, 35)
        Me.cmb_branch_master.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmb_branch_master.Name = "cmb_branch_master"
        Me.cmb_branch_master.Size = New System.Drawing.Size(182, 24)
        Me.cmb_branch_master.TabIndex = 96
        '
        'cmb_inv
        '
        Me.cmb_inv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_inv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_inv.FormattingEnabled = True
        Me.cmb_inv.Location = New System.Drawing.Point(378, 35)
        Me.cmb_inv.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmb_inv.Name = "cmb_inv"
        Me.cmb_inv.Size = New System.Drawing.Size(252, 24)
        Me.cmb_inv.TabIndex = 95
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(294, 32)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 32)
        Me.Label9.TabIndex = 94
        Me.Label9.Text = "Location"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 536)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1162, 0)
        Me.Panel3.TabIndex = 2
        Me.Panel3.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button10, Me.Button15, Me.closebutton, Me.btnKeyboard, Me.btnDeleteDocument})
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1162, 48)
        Me.ToolStrip1.TabIndex = 86
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button10
        '
        Me.Button10.AutoSize = False
        Me.Button10.BackColor = System.Drawing.Color.Transparent
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Image = My.Resources.Resources.Save
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(70, 42)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.Button10.Click, AddressOf Me.Button10_Click
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(64, 42)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(70, 42)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.closebutton.Click, AddressOf Me.closebutton_Click
        '
        'btnKeyboard
        '
        Me.btnKeyboard.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnKeyboard.BackColor = System.Drawing.Color.Transparent
        Me.btnKeyboard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnKeyboard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnKeyboard.ForeColor = System.Drawing.Color.Black
        Me.btnKeyboard.Image = My.Resources.Resources.Keyboard24
        Me.btnKeyboard.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnKeyboard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnKeyboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnKeyboard.Name = "btnKeyboard"
        Me.btnKeyboard.Size = New System.Drawing.Size(98, 42)
        Me.btnKeyboard.Text = "Keyboard"
        Me.btnKeyboard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.btnKeyboard.Click, AddressOf Me.btnKeyboard_Click
        '
        'btnDeleteDocument
        '
        Me.btnDeleteDocument.AutoSize = False
        Me.btnDeleteDocument.BackColor = System.Drawing.Color.Transparent
        Me.btnDeleteDocument.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDeleteDocument.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnDeleteDocument.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteDocument.Image = My.Resources.Resources.Delete
        Me.btnDeleteDocument.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDeleteDocument.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDeleteDocument.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteDocument.Name = "btnDeleteDocument"
        Me.btnDeleteDocument.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btnDeleteDocument.Size = New System.Drawing.Size(70, 42)
        Me.btnDeleteDocument.Text = "Delete"
        Me.btnDeleteDocument.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        AddHandler Me.btnDeleteDocument.Click, AddressOf Me.btnDeleteDocument_Click
        '
        'pnlgrid
        '
        Me.pnlgrid.Controls.Add(Me.usrDocumentTransactions1)
        Me.pnlgrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlgrid.Location = New System.Drawing.Point(0, 124)
        Me.pnlgrid.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlgrid.Name = "pnlgrid"
        Me.pnlgrid.Size = New System.Drawing.Size(1162, 458)
        Me.pnlgrid.TabIndex = 87
        '
        'usrDocumentTransactions1
        '
        Me.usrDocumentTransactions1.Currency_Format = "F2"
        Me.usrDocumentTransactions1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usrDocumentTransactions1.DocumentMaster = Nothing
        Me.usrDocumentTransactions1.Location = New System.Drawing.Point(0, 0)
        Me.usrDocumentTransactions1.Margin = New System.Windows.Forms.Padding(0)
        Me.usrDocumentTransactions1.Name = "usrDocumentTransactions1"
        Me.usrDocumentTransactions1.purchaseexpireiteminfo = False
        Me.usrDocumentTransactions1.salesexpireiteminfo = False
        Me.usrDocumentTransactions1.selectedBranchCode = Nothing
        Me.usrDocumentTransactions1.selectedInventoryCode = Nothing
        Me.usrDocumentTransactions1.selectedPriceList = Nothing
        Me.usrDocumentTransactions1.Size = New System.Drawing.Size(1162, 352)
        Me.usrDocumentTransactions1.TabIndex = 0
        Me.usrDocumentTransactions1.UseAlternatingRowStyle = True
        Me.usrDocumentTransactions1.UseReadOnlyColumnBackColor = True
        '
        'frmStockTakeEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1162, 582)
        Me.Controls.Add(Me.mainLayout)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "frmStockTakeEdit"
        Me.Text = "Stock Take Process"
        Me.mainLayout.ResumeLayout(False)
        Me.mainLayout.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.stockHeaderLayout.ResumeLayout(False)
        Me.stockHeaderLayout.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlgrid.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents cmb_period As ComboBox
    Friend WithEvents lbl_branch As Label
    Friend WithEvents cmb_branch_master As ComboBox
    Friend WithEvents cmb_inv As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Button10 As ToolStripButton
    Friend WithEvents btnDeleteDocument As ToolStripButton
    Friend WithEvents Button15 As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents btnKeyboard As ToolStripButton
    Friend WithEvents btnDeleteSelected As Button
    Friend WithEvents pnlgrid As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents txtDocRef As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents dtDocDate As DateTimePicker
    Friend WithEvents usrDocumentTransactions1 As UsrDocumentTransactions
    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents stockHeaderLayout As TableLayoutPanel
End Class
