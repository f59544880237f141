<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pos_complimentary_reason_editor
    Inherits System.Windows.Forms.Form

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
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.titlePanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.detailCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.formLayout = New System.Windows.Forms.TableLayoutPanel()
        Me._txtCode = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._numSort = New MaxBootstrapWinFormsControls.usrBsNumericField()
        Me._txtEnName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me._txtArName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.optionsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me._chkDescription = New System.Windows.Forms.CheckBox()
        Me._chkApproval = New System.Windows.Forms.CheckBox()
        Me._chkInactive = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.actionBar.LeftPanel.SuspendLayout()
        Me.actionBar.RightPanel.SuspendLayout()
        Me.titlePanel.SuspendLayout()
        Me.detailCard.BodyPanel.SuspendLayout()
        Me.formLayout.SuspendLayout()
        CType(Me._numSort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.optionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.detailCard, 0, 1)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 2
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(760, 322)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.BackColor = System.Drawing.Color.White
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.titlePanel)
        Me.actionBar.LeftPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.actionBar.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.LeftPanel.Name = "leftFlow"
        Me.actionBar.LeftPanel.Size = New System.Drawing.Size(508, 66)
        Me.actionBar.LeftPanel.TabIndex = 0
        Me.actionBar.LeftPanel.WrapContents = False
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.MinimumSize = New System.Drawing.Size(620, 56)
        Me.actionBar.Name = "actionBar"
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.AutoSize = True
        Me.actionBar.RightPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.actionBar.RightPanel.Controls.Add(Me.btnSave)
        Me.actionBar.RightPanel.Controls.Add(Me.btnClose)
        Me.actionBar.RightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.RightPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionBar.RightPanel.Location = New System.Drawing.Point(508, 0)
        Me.actionBar.RightPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.actionBar.RightPanel.Name = "rightFlow"
        Me.actionBar.RightPanel.Size = New System.Drawing.Size(228, 66)
        Me.actionBar.RightPanel.TabIndex = 1
        Me.actionBar.RightPanel.WrapContents = False
        Me.actionBar.Size = New System.Drawing.Size(736, 66)
        Me.actionBar.TabIndex = 0
        Me.actionBar.TabStop = False
        '
        'titlePanel
        '
        Me.titlePanel.Controls.Add(Me.lblSubtitle)
        Me.titlePanel.Controls.Add(Me.lblTitle)
        Me.titlePanel.Location = New System.Drawing.Point(0, 0)
        Me.titlePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.titlePanel.Name = "titlePanel"
        Me.titlePanel.Size = New System.Drawing.Size(420, 40)
        Me.titlePanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(116, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 24)
        Me.lblSubtitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(420, 16)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Code is generated automatically when a new reason is saved"
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(420, 24)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Complimentary Reason"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save complimentary reason"
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSave.FlatAppearance.BorderSize = 0
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Image = Global.PrisaVex.My.Resources.Resources.Save
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(124, 0)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.btnSave.MinimumSize = New System.Drawing.Size(104, 40)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btnSave.Size = New System.Drawing.Size(104, 40)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save complimentary reason")
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.AccessibleName = "Close complimentary reason editor"
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnClose.Image = Global.PrisaVex.My.Resources.Resources.Closeing
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(4, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.btnClose.MinimumSize = New System.Drawing.Size(108, 40)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Padding = New System.Windows.Forms.Padding(8, 0, 10, 0)
        Me.btnClose.Size = New System.Drawing.Size(108, 40)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnClose, "Close")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'detailCard
        '
        Me.detailCard.AccessibleName = "Complimentary reason details"
        Me.detailCard.BackColor = System.Drawing.Color.White
        Me.detailCard.BodyBackColor = System.Drawing.Color.White
        Me.detailCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.detailCard.BodyPanel.Controls.Add(Me.formLayout)
        Me.detailCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailCard.BodyPanel.Location = New System.Drawing.Point(14, 42)
        Me.detailCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.detailCard.BodyPanel.Name = "contentPanel"
        Me.detailCard.BodyPanel.Size = New System.Drawing.Size(706, 162)
        Me.detailCard.BodyPanel.TabIndex = 1
        Me.detailCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.detailCard.CardBackColor = System.Drawing.Color.White
        Me.detailCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.detailCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.detailCard.Location = New System.Drawing.Point(12, 90)
        Me.detailCard.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.detailCard.MinimumSize = New System.Drawing.Size(620, 190)
        Me.detailCard.Name = "detailCard"
        Me.detailCard.Size = New System.Drawing.Size(736, 220)
        Me.detailCard.TabIndex = 1
        Me.detailCard.TabStop = False
        Me.detailCard.Title = "Reason Details"
        Me.detailCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'formLayout
        '
        Me.formLayout.BackColor = System.Drawing.Color.White
        Me.formLayout.ColumnCount = 2
        Me.formLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.formLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.formLayout.Controls.Add(Me._txtCode, 0, 0)
        Me.formLayout.Controls.Add(Me._numSort, 1, 0)
        Me.formLayout.Controls.Add(Me._txtEnName, 0, 1)
        Me.formLayout.Controls.Add(Me._txtArName, 1, 1)
        Me.formLayout.Controls.Add(Me.optionsPanel, 0, 2)
        Me.formLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.formLayout.Location = New System.Drawing.Point(0, 0)
        Me.formLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.formLayout.Name = "formLayout"
        Me.formLayout.RowCount = 3
        Me.formLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.formLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.formLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.formLayout.Size = New System.Drawing.Size(706, 162)
        Me.formLayout.TabIndex = 0
        '
        '_txtCode
        '
        Me._txtCode.AccessibleName = "Auto generated reason code"
        Me._txtCode.BackColor = System.Drawing.Color.White
        Me._txtCode.Caption = "Reason Code (Auto)"
        Me._txtCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtCode.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtCode.Location = New System.Drawing.Point(5, 3)
        Me._txtCode.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me._txtCode.MinimumSize = New System.Drawing.Size(160, 50)
        Me._txtCode.Multiline = False
        Me._txtCode.Name = "_txtCode"
        Me._txtCode.ReadOnly = True
        Me._txtCode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtCode.Size = New System.Drawing.Size(343, 52)
        Me._txtCode.TabIndex = 0
        Me._txtCode.TabStop = False
        Me._txtCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ToolTip1.SetToolTip(Me._txtCode, "Generated automatically after saving a new reason")
        Me._txtCode.UseSystemPasswordChar = False
        '
        '_numSort
        '
        Me._numSort.AccessibleName = "Sort order"
        Me._numSort.BackColor = System.Drawing.Color.White
        Me._numSort.Caption = "Sort Order"
        Me._numSort.Dock = System.Windows.Forms.DockStyle.Fill
        Me._numSort.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._numSort.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me._numSort.Location = New System.Drawing.Point(358, 3)
        Me._numSort.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me._numSort.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me._numSort.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me._numSort.MinimumSize = New System.Drawing.Size(160, 54)
        Me._numSort.Name = "_numSort"
        Me._numSort.Size = New System.Drawing.Size(343, 54)
        Me._numSort.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me._numSort, "Display order in POS selection")
        Me._numSort.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        '_txtEnName
        '
        Me._txtEnName.AccessibleName = "English reason name"
        Me._txtEnName.BackColor = System.Drawing.Color.White
        Me._txtEnName.Caption = "English Name"
        Me._txtEnName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtEnName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtEnName.Location = New System.Drawing.Point(5, 61)
        Me._txtEnName.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me._txtEnName.MinimumSize = New System.Drawing.Size(160, 50)
        Me._txtEnName.Multiline = False
        Me._txtEnName.Name = "_txtEnName"
        Me._txtEnName.ReadOnly = False
        Me._txtEnName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtEnName.Size = New System.Drawing.Size(343, 52)
        Me._txtEnName.TabIndex = 2
        Me._txtEnName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.ToolTip1.SetToolTip(Me._txtEnName, "English display name")
        Me._txtEnName.UseSystemPasswordChar = False
        '
        '_txtArName
        '
        Me._txtArName.AccessibleName = "Arabic reason name"
        Me._txtArName.BackColor = System.Drawing.Color.White
        Me._txtArName.Caption = "Arabic Name"
        Me._txtArName.Dock = System.Windows.Forms.DockStyle.Fill
        Me._txtArName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._txtArName.Location = New System.Drawing.Point(358, 61)
        Me._txtArName.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me._txtArName.MinimumSize = New System.Drawing.Size(160, 50)
        Me._txtArName.Multiline = False
        Me._txtArName.Name = "_txtArName"
        Me._txtArName.ReadOnly = False
        Me._txtArName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me._txtArName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtArName.Size = New System.Drawing.Size(343, 52)
        Me._txtArName.TabIndex = 3
        Me._txtArName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me._txtArName, "Arabic display name")
        Me._txtArName.UseSystemPasswordChar = False
        '
        'optionsPanel
        '
        Me.optionsPanel.BackColor = System.Drawing.Color.White
        Me.formLayout.SetColumnSpan(Me.optionsPanel, 2)
        Me.optionsPanel.Controls.Add(Me._chkDescription)
        Me.optionsPanel.Controls.Add(Me._chkApproval)
        Me.optionsPanel.Controls.Add(Me._chkInactive)
        Me.optionsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optionsPanel.Location = New System.Drawing.Point(3, 119)
        Me.optionsPanel.Name = "optionsPanel"
        Me.optionsPanel.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.optionsPanel.Size = New System.Drawing.Size(700, 40)
        Me.optionsPanel.TabIndex = 4
        Me.optionsPanel.WrapContents = False
        '
        '_chkDescription
        '
        Me._chkDescription.AccessibleName = "Requires description"
        Me._chkDescription.AutoEllipsis = True
        Me._chkDescription.BackColor = System.Drawing.Color.White
        Me._chkDescription.Cursor = System.Windows.Forms.Cursors.Hand
        Me._chkDescription.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._chkDescription.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._chkDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me._chkDescription.Location = New System.Drawing.Point(8, 5)
        Me._chkDescription.Margin = New System.Windows.Forms.Padding(8, 3, 18, 3)
        Me._chkDescription.MinimumSize = New System.Drawing.Size(170, 24)
        Me._chkDescription.Name = "_chkDescription"
        Me._chkDescription.Size = New System.Drawing.Size(186, 24)
        Me._chkDescription.TabIndex = 0
        Me._chkDescription.Text = "Requires Description"
        Me.ToolTip1.SetToolTip(Me._chkDescription, "Manual description must be entered when this reason is selected")
        Me._chkDescription.UseVisualStyleBackColor = False
        '
        '_chkApproval
        '
        Me._chkApproval.AccessibleName = "Requires manager approval"
        Me._chkApproval.AutoEllipsis = True
        Me._chkApproval.BackColor = System.Drawing.Color.White
        Me._chkApproval.Cursor = System.Windows.Forms.Cursors.Hand
        Me._chkApproval.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._chkApproval.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._chkApproval.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me._chkApproval.Location = New System.Drawing.Point(220, 5)
        Me._chkApproval.Margin = New System.Windows.Forms.Padding(8, 3, 18, 3)
        Me._chkApproval.MinimumSize = New System.Drawing.Size(210, 24)
        Me._chkApproval.Name = "_chkApproval"
        Me._chkApproval.Size = New System.Drawing.Size(228, 24)
        Me._chkApproval.TabIndex = 1
        Me._chkApproval.Text = "Requires Manager Approval"
        Me.ToolTip1.SetToolTip(Me._chkApproval, "Manager approval is required before applying this reason")
        Me._chkApproval.UseVisualStyleBackColor = False
        '
        '_chkInactive
        '
        Me._chkInactive.AccessibleName = "Inactive"
        Me._chkInactive.AutoEllipsis = True
        Me._chkInactive.BackColor = System.Drawing.Color.White
        Me._chkInactive.Cursor = System.Windows.Forms.Cursors.Hand
        Me._chkInactive.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._chkInactive.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me._chkInactive.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me._chkInactive.Location = New System.Drawing.Point(474, 5)
        Me._chkInactive.Margin = New System.Windows.Forms.Padding(8, 3, 18, 3)
        Me._chkInactive.MinimumSize = New System.Drawing.Size(110, 24)
        Me._chkInactive.Name = "_chkInactive"
        Me._chkInactive.Size = New System.Drawing.Size(110, 24)
        Me._chkInactive.TabIndex = 2
        Me._chkInactive.Text = "Inactive"
        Me.ToolTip1.SetToolTip(Me._chkInactive, "Hide this reason from active POS selection")
        Me._chkInactive.UseVisualStyleBackColor = False
        '
        'frm_pos_complimentary_reason_editor
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(760, 322)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(720, 340)
        Me.Name = "frm_pos_complimentary_reason_editor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Complimentary Reason"
        Me.rootLayout.ResumeLayout(False)
        Me.actionBar.LeftPanel.ResumeLayout(False)
        Me.actionBar.RightPanel.ResumeLayout(False)
        Me.titlePanel.ResumeLayout(False)
        Me.detailCard.BodyPanel.ResumeLayout(False)
        Me.formLayout.ResumeLayout(False)
        CType(Me._numSort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.optionsPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As Global.System.Windows.Forms.TableLayoutPanel
    Friend WithEvents actionBar As Global.MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Global.System.Windows.Forms.Panel
    Friend WithEvents lblTitle As Global.System.Windows.Forms.Label
    Friend WithEvents lblSubtitle As Global.System.Windows.Forms.Label
    Friend WithEvents btnSave As Global.System.Windows.Forms.Button
    Friend WithEvents btnClose As Global.System.Windows.Forms.Button
    Friend WithEvents detailCard As Global.MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents formLayout As Global.System.Windows.Forms.TableLayoutPanel
    Friend WithEvents _txtCode As Global.MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtEnName As Global.MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _txtArName As Global.MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents _numSort As Global.MaxBootstrapWinFormsControls.usrBsNumericField
    Friend WithEvents optionsPanel As Global.System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents _chkDescription As Global.System.Windows.Forms.CheckBox
    Friend WithEvents _chkApproval As Global.System.Windows.Forms.CheckBox
    Friend WithEvents _chkInactive As Global.System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As Global.System.Windows.Forms.ToolTip
End Class
