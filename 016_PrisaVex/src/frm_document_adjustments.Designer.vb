Imports System.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_document_adjustments
    Inherits System.Windows.Forms.Form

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tableMain = New System.Windows.Forms.TableLayoutPanel()
        Me.headerLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.summaryPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblDocumentImpact = New System.Windows.Forms.Label()
        Me.lblSettlementImpact = New System.Windows.Forms.Label()
        Me.lblLandedCostImpact = New System.Windows.Forms.Label()
        Me.dgvAdjustments = New System.Windows.Forms.DataGridView()
        Me.footerLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.actionPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.tableMain.SuspendLayout()
        Me.headerLayout.SuspendLayout()
        Me.summaryPanel.SuspendLayout()
        CType(Me.dgvAdjustments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.footerLayout.SuspendLayout()
        Me.actionPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'tableMain
        '
        Me.tableMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.tableMain.ColumnCount = 1
        Me.tableMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableMain.Controls.Add(Me.headerLayout, 0, 0)
        Me.tableMain.Controls.Add(Me.summaryPanel, 0, 1)
        Me.tableMain.Controls.Add(Me.dgvAdjustments, 0, 2)
        Me.tableMain.Controls.Add(Me.footerLayout, 0, 3)
        Me.tableMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableMain.Location = New System.Drawing.Point(0, 0)
        Me.tableMain.Name = "tableMain"
        Me.tableMain.Padding = New System.Windows.Forms.Padding(12)
        Me.tableMain.RowCount = 4
        Me.tableMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.tableMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tableMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 68.0!))
        Me.tableMain.Size = New System.Drawing.Size(1040, 620)
        Me.tableMain.TabIndex = 0
        '
        'headerLayout
        '
        Me.headerLayout.BackColor = System.Drawing.Color.White
        Me.headerLayout.ColumnCount = 1
        Me.headerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.headerLayout.Controls.Add(Me.lblSubtitle, 0, 1)
        Me.headerLayout.Controls.Add(Me.lblTitle, 0, 0)
        Me.headerLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerLayout.Location = New System.Drawing.Point(12, 12)
        Me.headerLayout.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.headerLayout.Name = "headerLayout"
        Me.headerLayout.Padding = New System.Windows.Forms.Padding(14, 9, 14, 7)
        Me.headerLayout.RowCount = 2
        Me.headerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 58.0!))
        Me.headerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 42.0!))
        Me.headerLayout.Size = New System.Drawing.Size(1016, 70)
        Me.headerLayout.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSubtitle.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(17, 40)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(982, 23)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Document-level discounts, charges, settlements, and landed costs"
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(61, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(17, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(982, 31)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Document Adjustments"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'summaryPanel
        '
        Me.summaryPanel.BackColor = System.Drawing.Color.Transparent
        Me.summaryPanel.Controls.Add(Me.lblDocumentImpact)
        Me.summaryPanel.Controls.Add(Me.lblSettlementImpact)
        Me.summaryPanel.Controls.Add(Me.lblLandedCostImpact)
        Me.summaryPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryPanel.Location = New System.Drawing.Point(12, 90)
        Me.summaryPanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.summaryPanel.Name = "summaryPanel"
        Me.summaryPanel.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.summaryPanel.Size = New System.Drawing.Size(1016, 52)
        Me.summaryPanel.TabIndex = 1
        Me.summaryPanel.WrapContents = True
        '
        'lblDocumentImpact
        '
        Me.lblDocumentImpact.AutoEllipsis = True
        Me.lblDocumentImpact.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.lblDocumentImpact.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDocumentImpact.Font = New System.Drawing.Font("Segoe UI", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocumentImpact.ForeColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(78, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.lblDocumentImpact.Location = New System.Drawing.Point(3, 4)
        Me.lblDocumentImpact.Margin = New System.Windows.Forms.Padding(3, 0, 8, 6)
        Me.lblDocumentImpact.Name = "lblDocumentImpact"
        Me.lblDocumentImpact.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.lblDocumentImpact.Size = New System.Drawing.Size(246, 38)
        Me.lblDocumentImpact.TabIndex = 0
        Me.lblDocumentImpact.Text = "Document: 0.000"
        Me.lblDocumentImpact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSettlementImpact
        '
        Me.lblSettlementImpact.AutoEllipsis = True
        Me.lblSettlementImpact.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.lblSettlementImpact.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSettlementImpact.Font = New System.Drawing.Font("Segoe UI", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettlementImpact.ForeColor = System.Drawing.Color.FromArgb(CType(CType(4, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblSettlementImpact.Location = New System.Drawing.Point(260, 4)
        Me.lblSettlementImpact.Margin = New System.Windows.Forms.Padding(3, 0, 8, 6)
        Me.lblSettlementImpact.Name = "lblSettlementImpact"
        Me.lblSettlementImpact.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.lblSettlementImpact.Size = New System.Drawing.Size(246, 38)
        Me.lblSettlementImpact.TabIndex = 1
        Me.lblSettlementImpact.Text = "Settlement: 0.000"
        Me.lblSettlementImpact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLandedCostImpact
        '
        Me.lblLandedCostImpact.AutoEllipsis = True
        Me.lblLandedCostImpact.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.lblLandedCostImpact.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLandedCostImpact.Font = New System.Drawing.Font("Segoe UI", 9.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLandedCostImpact.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(9, Byte), Integer))
        Me.lblLandedCostImpact.Location = New System.Drawing.Point(517, 4)
        Me.lblLandedCostImpact.Margin = New System.Windows.Forms.Padding(3, 0, 8, 6)
        Me.lblLandedCostImpact.Name = "lblLandedCostImpact"
        Me.lblLandedCostImpact.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.lblLandedCostImpact.Size = New System.Drawing.Size(246, 38)
        Me.lblLandedCostImpact.TabIndex = 2
        Me.lblLandedCostImpact.Text = "Landed cost: 0.000"
        Me.lblLandedCostImpact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvAdjustments
        '
        Me.dgvAdjustments.AllowUserToAddRows = False
        Me.dgvAdjustments.AllowUserToDeleteRows = False
        Me.dgvAdjustments.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.dgvAdjustments.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvAdjustments.BackgroundColor = System.Drawing.Color.White
        Me.dgvAdjustments.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgvAdjustments.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgvAdjustments.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvAdjustments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvAdjustments.ColumnHeadersHeight = 42
        Me.dgvAdjustments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAdjustments.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvAdjustments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAdjustments.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvAdjustments.EnableHeadersVisualStyles = False
        Me.dgvAdjustments.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.dgvAdjustments.Location = New System.Drawing.Point(12, 150)
        Me.dgvAdjustments.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.dgvAdjustments.MultiSelect = True
        Me.dgvAdjustments.Name = "dgvAdjustments"
        Me.dgvAdjustments.RowHeadersVisible = False
        Me.dgvAdjustments.RowTemplate.Height = 44
        Me.dgvAdjustments.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.dgvAdjustments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAdjustments.Size = New System.Drawing.Size(1016, 382)
        Me.dgvAdjustments.StandardTab = True
        Me.dgvAdjustments.TabIndex = 2
        '
        'footerLayout
        '
        Me.footerLayout.BackColor = System.Drawing.Color.Transparent
        Me.footerLayout.ColumnCount = 2
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.footerLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 540.0!))
        Me.footerLayout.Controls.Add(Me.lblStatus, 0, 0)
        Me.footerLayout.Controls.Add(Me.actionPanel, 1, 0)
        Me.footerLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.footerLayout.Location = New System.Drawing.Point(12, 540)
        Me.footerLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.footerLayout.Name = "footerLayout"
        Me.footerLayout.RowCount = 1
        Me.footerLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.footerLayout.Size = New System.Drawing.Size(1016, 68)
        Me.footerLayout.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.AutoEllipsis = True
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(3, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblStatus.Size = New System.Drawing.Size(470, 68)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "No adjustments"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'actionPanel
        '
        Me.actionPanel.Controls.Add(Me.btnOk)
        Me.actionPanel.Controls.Add(Me.btnCancel)
        Me.actionPanel.Controls.Add(Me.btnRemove)
        Me.actionPanel.Controls.Add(Me.btnAdd)
        Me.actionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionPanel.Location = New System.Drawing.Point(476, 0)
        Me.actionPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionPanel.Name = "actionPanel"
        Me.actionPanel.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.actionPanel.Size = New System.Drawing.Size(540, 68)
        Me.actionPanel.TabIndex = 1
        Me.actionPanel.WrapContents = True
        '
        'btnOk
        '
        Me.btnOk.AutoSize = True
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.Font = New System.Drawing.Font("Segoe UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.btnOk.Location = New System.Drawing.Point(421, 13)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(6, 3, 0, 3)
        Me.btnOk.MinimumSize = New System.Drawing.Size(116, 44)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(116, 44)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Apply"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.AutoSize = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(299, 13)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(6, 3, 0, 3)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(116, 44)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(116, 44)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.AutoSize = True
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.Font = New System.Drawing.Font("Segoe UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.btnRemove.Location = New System.Drawing.Point(177, 13)
        Me.btnRemove.Margin = New System.Windows.Forms.Padding(6, 3, 0, 3)
        Me.btnRemove.MinimumSize = New System.Drawing.Size(116, 44)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(116, 44)
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.AutoSize = True
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Font = New System.Drawing.Font("Segoe UI", 9.25!, System.Drawing.FontStyle.Bold)
        Me.btnAdd.Location = New System.Drawing.Point(55, 13)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(6, 3, 0, 3)
        Me.btnAdd.MinimumSize = New System.Drawing.Size(116, 44)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(116, 44)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'frm_document_adjustments
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1040, 620)
        Me.Controls.Add(Me.tableMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(760, 460)
        Me.Name = "frm_document_adjustments"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Document Adjustments"
        Me.tableMain.ResumeLayout(False)
        Me.headerLayout.ResumeLayout(False)
        Me.summaryPanel.ResumeLayout(False)
        CType(Me.dgvAdjustments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.footerLayout.ResumeLayout(False)
        Me.actionPanel.ResumeLayout(False)
        Me.actionPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tableMain As TableLayoutPanel
    Friend WithEvents headerLayout As TableLayoutPanel
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents summaryPanel As FlowLayoutPanel
    Friend WithEvents lblDocumentImpact As Label
    Friend WithEvents lblSettlementImpact As Label
    Friend WithEvents lblLandedCostImpact As Label
    Friend WithEvents dgvAdjustments As DataGridView
    Friend WithEvents footerLayout As TableLayoutPanel
    Friend WithEvents lblStatus As Label
    Friend WithEvents actionPanel As FlowLayoutPanel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnRemove As Button
    Friend WithEvents btnAdd As Button
End Class
