<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_promotions
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.listLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.listActionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.listTitlePanel = New System.Windows.Forms.Panel()
        Me.lblListSubtitle = New System.Windows.Forms.Label()
        Me.lblListTitle = New System.Windows.Forms.Label()
        Me.btnNewPromotion = New System.Windows.Forms.Button()
        Me.btnRefreshPromotions = New System.Windows.Forms.Button()
        Me.btnCloseList = New System.Windows.Forms.Button()
        Me.promotionListGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.dgvPromotions = New System.Windows.Forms.DataGridView()
        Me.colListEdit = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colListDelete = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.listLayout.SuspendLayout()
        Me.listActionBar.LeftPanel.SuspendLayout()
        Me.listActionBar.RightPanel.SuspendLayout()
        Me.listTitlePanel.SuspendLayout()
        Me.promotionListGridCard.BodyPanel.SuspendLayout()
        CType(Me.dgvPromotions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'listLayout
        '
        Me.listLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.listLayout.ColumnCount = 1
        Me.listLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.listLayout.Controls.Add(Me.listActionBar, 0, 0)
        Me.listLayout.Controls.Add(Me.promotionListGridCard, 0, 1)
        Me.listLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listLayout.Location = New System.Drawing.Point(0, 0)
        Me.listLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.listLayout.Name = "listLayout"
        Me.listLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.listLayout.RowCount = 2
        Me.listLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.listLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.listLayout.Size = New System.Drawing.Size(1100, 700)
        Me.listLayout.TabIndex = 0
        '
        'listActionBar
        '
        Me.listActionBar.AccessibleName = "Promotion list actions"
        Me.listActionBar.BackColor = System.Drawing.Color.White
        Me.listActionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listActionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'listActionBar.LeftPanel
        '
        Me.listActionBar.LeftPanel.Controls.Add(Me.listTitlePanel)
        Me.listActionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listActionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.listActionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.listActionBar.LeftPanel.Name = "leftFlow"
        Me.listActionBar.LeftPanel.Size = New System.Drawing.Size(704, 50)
        Me.listActionBar.LeftPanel.TabIndex = 0
        Me.listActionBar.LeftPanel.WrapContents = False
        Me.listActionBar.Location = New System.Drawing.Point(12, 12)
        Me.listActionBar.Margin = New System.Windows.Forms.Padding(0)
        Me.listActionBar.MinimumSize = New System.Drawing.Size(760, 58)
        Me.listActionBar.Name = "listActionBar"
        Me.listActionBar.Padding = New System.Windows.Forms.Padding(10, 8, 10, 8)
        '
        'listActionBar.RightPanel
        '
        Me.listActionBar.RightPanel.AutoSize = True
        Me.listActionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.listActionBar.RightPanel.Controls.Add(Me.btnNewPromotion)
        Me.listActionBar.RightPanel.Controls.Add(Me.btnRefreshPromotions)
        Me.listActionBar.RightPanel.Controls.Add(Me.btnCloseList)
        Me.listActionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listActionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.listActionBar.RightPanel.Location = New System.Drawing.Point(704, 0)
        Me.listActionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.listActionBar.RightPanel.Name = "rightFlow"
        Me.listActionBar.RightPanel.Size = New System.Drawing.Size(352, 50)
        Me.listActionBar.RightPanel.TabIndex = 1
        Me.listActionBar.RightPanel.WrapContents = False
        Me.listActionBar.Size = New System.Drawing.Size(1076, 66)
        Me.listActionBar.TabIndex = 0
        Me.listActionBar.TabStop = False
        '
        'listTitlePanel
        '
        Me.listTitlePanel.Controls.Add(Me.lblListSubtitle)
        Me.listTitlePanel.Controls.Add(Me.lblListTitle)
        Me.listTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.listTitlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.listTitlePanel.Name = "listTitlePanel"
        Me.listTitlePanel.Size = New System.Drawing.Size(460, 44)
        Me.listTitlePanel.TabIndex = 0
        '
        'lblListSubtitle
        '
        Me.lblListSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblListSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblListSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblListSubtitle.Location = New System.Drawing.Point(0, 25)
        Me.lblListSubtitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblListSubtitle.Name = "lblListSubtitle"
        Me.lblListSubtitle.Size = New System.Drawing.Size(460, 18)
        Me.lblListSubtitle.TabIndex = 1
        Me.lblListSubtitle.Text = "View all promotions and open add/edit setup in a separate form"
        Me.lblListSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblListTitle
        '
        Me.lblListTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblListTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblListTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblListTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblListTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblListTitle.Name = "lblListTitle"
        Me.lblListTitle.Size = New System.Drawing.Size(460, 25)
        Me.lblListTitle.TabIndex = 0
        Me.lblListTitle.Text = "Promotions"
        Me.lblListTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnNewPromotion
        '
        Me.btnNewPromotion.AccessibleName = "New promotion"
        Me.btnNewPromotion.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnNewPromotion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNewPromotion.FlatAppearance.BorderSize = 0
        Me.btnNewPromotion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNewPromotion.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnNewPromotion.ForeColor = System.Drawing.Color.White
        Me.btnNewPromotion.Image = My.Resources.Resources._New
        Me.btnNewPromotion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewPromotion.Location = New System.Drawing.Point(240, 0)
        Me.btnNewPromotion.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnNewPromotion.MinimumSize = New System.Drawing.Size(112, 40)
        Me.btnNewPromotion.Name = "btnNewPromotion"
        Me.btnNewPromotion.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btnNewPromotion.Size = New System.Drawing.Size(112, 40)
        Me.btnNewPromotion.TabIndex = 0
        Me.btnNewPromotion.Text = "New"
        Me.btnNewPromotion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNewPromotion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnNewPromotion, "Create a new promotion in the setup form")
        Me.btnNewPromotion.UseVisualStyleBackColor = False
        '
        'btnRefreshPromotions
        '
        Me.btnRefreshPromotions.AccessibleName = "Refresh promotions"
        Me.btnRefreshPromotions.BackColor = System.Drawing.Color.White
        Me.btnRefreshPromotions.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRefreshPromotions.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnRefreshPromotions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefreshPromotions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnRefreshPromotions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnRefreshPromotions.Image = My.Resources.Resources.refreshx16
        Me.btnRefreshPromotions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRefreshPromotions.Location = New System.Drawing.Point(124, 0)
        Me.btnRefreshPromotions.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnRefreshPromotions.MinimumSize = New System.Drawing.Size(112, 40)
        Me.btnRefreshPromotions.Name = "btnRefreshPromotions"
        Me.btnRefreshPromotions.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnRefreshPromotions.Size = New System.Drawing.Size(112, 40)
        Me.btnRefreshPromotions.TabIndex = 1
        Me.btnRefreshPromotions.Text = "Refresh"
        Me.btnRefreshPromotions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRefreshPromotions.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnRefreshPromotions, "Reload promotions")
        Me.btnRefreshPromotions.UseVisualStyleBackColor = False
        '
        'btnCloseList
        '
        Me.btnCloseList.AccessibleName = "Close promotions"
        Me.btnCloseList.BackColor = System.Drawing.Color.White
        Me.btnCloseList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCloseList.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCloseList.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnCloseList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloseList.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCloseList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnCloseList.Image = My.Resources.Resources.Closeing
        Me.btnCloseList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCloseList.Location = New System.Drawing.Point(4, 0)
        Me.btnCloseList.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.btnCloseList.MinimumSize = New System.Drawing.Size(108, 40)
        Me.btnCloseList.Name = "btnCloseList"
        Me.btnCloseList.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnCloseList.Size = New System.Drawing.Size(108, 40)
        Me.btnCloseList.TabIndex = 2
        Me.btnCloseList.Text = "Close"
        Me.btnCloseList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCloseList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCloseList, "Close")
        Me.btnCloseList.UseVisualStyleBackColor = False
        '
        'promotionListGridCard
        '
        Me.promotionListGridCard.AccessibleName = "Promotion list"
        Me.promotionListGridCard.BackColor = System.Drawing.Color.White
        '
        'promotionListGridCard.BodyPanel
        '
        Me.promotionListGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.promotionListGridCard.BodyPanel.Controls.Add(Me.dgvPromotions)
        Me.promotionListGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.promotionListGridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.promotionListGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.promotionListGridCard.BodyPanel.Name = "contentPanel"
        Me.promotionListGridCard.BodyPanel.Size = New System.Drawing.Size(1072, 552)
        Me.promotionListGridCard.BodyPanel.TabIndex = 1
        Me.promotionListGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.promotionListGridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.promotionListGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.promotionListGridCard.Location = New System.Drawing.Point(12, 90)
        Me.promotionListGridCard.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.promotionListGridCard.MinimumSize = New System.Drawing.Size(760, 300)
        Me.promotionListGridCard.Name = "promotionListGridCard"
        Me.promotionListGridCard.Size = New System.Drawing.Size(1076, 598)
        Me.promotionListGridCard.SummaryText = "Records: 0"
        Me.promotionListGridCard.TabIndex = 1
        Me.promotionListGridCard.Title = "Promotion List"
        '
        'dgvPromotions
        '
        Me.dgvPromotions.AllowUserToAddRows = False
        Me.dgvPromotions.AllowUserToDeleteRows = False
        Me.dgvPromotions.AllowUserToResizeRows = False
        Me.dgvPromotions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPromotions.BackgroundColor = System.Drawing.Color.White
        Me.dgvPromotions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPromotions.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvPromotions.ColumnHeadersHeight = 34
        Me.dgvPromotions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvPromotions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colListEdit, Me.colListDelete})
        Me.dgvPromotions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPromotions.EnableHeadersVisualStyles = False
        Me.dgvPromotions.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.dgvPromotions.Location = New System.Drawing.Point(0, 0)
        Me.dgvPromotions.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvPromotions.MultiSelect = False
        Me.dgvPromotions.Name = "dgvPromotions"
        Me.dgvPromotions.ReadOnly = True
        Me.dgvPromotions.RowHeadersVisible = False
        Me.dgvPromotions.RowTemplate.Height = 30
        Me.dgvPromotions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPromotions.Size = New System.Drawing.Size(1072, 552)
        Me.dgvPromotions.TabIndex = 0
        '
        'colListEdit
        '
        Me.colListEdit.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colListEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colListEdit.HeaderText = ""
        Me.colListEdit.MinimumWidth = 70
        Me.colListEdit.Name = "colListEdit"
        Me.colListEdit.ReadOnly = True
        Me.colListEdit.Text = "Edit"
        Me.colListEdit.UseColumnTextForButtonValue = True
        Me.colListEdit.Width = 76
        '
        'colListDelete
        '
        Me.colListDelete.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colListDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colListDelete.HeaderText = ""
        Me.colListDelete.MinimumWidth = 76
        Me.colListDelete.Name = "colListDelete"
        Me.colListDelete.ReadOnly = True
        Me.colListDelete.Text = "Delete"
        Me.colListDelete.UseColumnTextForButtonValue = True
        Me.colListDelete.Width = 82
        '
        'frm_promotions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Me.btnCloseList
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.listLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(980, 640)
        Me.Name = "frm_promotions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Promotions"
        Me.listLayout.ResumeLayout(False)
        Me.listActionBar.LeftPanel.ResumeLayout(False)
        Me.listActionBar.RightPanel.ResumeLayout(False)
        Me.listActionBar.RightPanel.PerformLayout()
        Me.listTitlePanel.ResumeLayout(False)
        Me.promotionListGridCard.BodyPanel.ResumeLayout(False)
        CType(Me.dgvPromotions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents listLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents listActionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents listTitlePanel As System.Windows.Forms.Panel
    Friend WithEvents lblListTitle As System.Windows.Forms.Label
    Friend WithEvents lblListSubtitle As System.Windows.Forms.Label
    Friend WithEvents btnNewPromotion As System.Windows.Forms.Button
    Friend WithEvents btnRefreshPromotions As System.Windows.Forms.Button
    Friend WithEvents btnCloseList As System.Windows.Forms.Button
    Friend WithEvents promotionListGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents dgvPromotions As System.Windows.Forms.DataGridView
    Friend WithEvents colListDocRef As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colListDocDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colListDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colListMode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colListPriceList As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colListFromDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colListToDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colListActive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colListEdit As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colListDelete As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
