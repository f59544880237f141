<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHTMLTemplate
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.split = New System.Windows.Forms.SplitContainer()
        Me.leftLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTemplates = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.flow = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnRestoreDefaults = New System.Windows.Forms.Button()
        Me.btnExportFiles = New System.Windows.Forms.Button()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.colActionEdit = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colActionPreview = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colActionDelete = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.lblListStatus = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pnl = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblLang = New System.Windows.Forms.Label()
        Me.cboLang = New System.Windows.Forms.ComboBox()
        Me.chkMain = New System.Windows.Forms.CheckBox()
        Me.lblHtml = New System.Windows.Forms.Label()
        Me.rtbHtml = New System.Windows.Forms.RichTextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnEditHtml = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.split.Panel1.SuspendLayout()
        Me.split.Panel2.SuspendLayout()
        Me.split.SuspendLayout()
        Me.leftLayout.SuspendLayout()
        Me.flow.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'split
        '
        Me.split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split.Location = New System.Drawing.Point(0, 0)
        Me.split.Name = "split"
        '
        'split.Panel1
        '
        Me.split.Panel1.Controls.Add(Me.leftLayout)
        Me.split.Panel1MinSize = 760
        '
        'split.Panel2
        '
        Me.split.Panel2.Controls.Add(Me.pnl)
        Me.split.Panel2Collapsed = True
        Me.split.Panel2MinSize = 480
        Me.split.Size = New System.Drawing.Size(1337, 709)
        Me.split.SplitterDistance = 760
        Me.split.TabIndex = 0
        '
        'leftLayout
        '
        Me.leftLayout.ColumnCount = 1
        Me.leftLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.leftLayout.Controls.Add(Me.lblTemplates, 0, 0)
        Me.leftLayout.Controls.Add(Me.txtSearch, 0, 1)
        Me.leftLayout.Controls.Add(Me.flow, 0, 2)
        Me.leftLayout.Controls.Add(Me.dgv, 0, 3)
        Me.leftLayout.Controls.Add(Me.lblListStatus, 0, 4)
        Me.leftLayout.Controls.Add(Me.lblStatus, 0, 5)
        Me.leftLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.leftLayout.Location = New System.Drawing.Point(0, 0)
        Me.leftLayout.Name = "leftLayout"
        Me.leftLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.leftLayout.RowCount = 6
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.leftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.leftLayout.Size = New System.Drawing.Size(1337, 709)
        Me.leftLayout.TabIndex = 0
        '
        'lblTemplates
        '
        Me.lblTemplates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTemplates.Font = New System.Drawing.Font("Segoe UI", 10.2!, System.Drawing.FontStyle.Bold)
        Me.lblTemplates.Location = New System.Drawing.Point(15, 12)
        Me.lblTemplates.Name = "lblTemplates"
        Me.lblTemplates.Size = New System.Drawing.Size(1307, 34)
        Me.lblTemplates.TabIndex = 0
        Me.lblTemplates.Text = "HTML Templates"
        Me.lblTemplates.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSearch
        '
        Me.txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSearch.Location = New System.Drawing.Point(15, 49)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(1307, 20)
        Me.txtSearch.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtSearch, "Search by template name or language.")
        '
        'flow
        '
        Me.flow.Controls.Add(Me.btnNew)
        Me.flow.Controls.Add(Me.btnRestoreDefaults)
        Me.flow.Controls.Add(Me.btnExportFiles)
        Me.flow.Controls.Add(Me.btnReload)
        Me.flow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flow.Location = New System.Drawing.Point(15, 89)
        Me.flow.Name = "flow"
        Me.flow.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.flow.Size = New System.Drawing.Size(1307, 44)
        Me.flow.TabIndex = 7
        '
        'btnNew
        '
        Me.btnNew.AutoSize = True
        Me.btnNew.Location = New System.Drawing.Point(4, 7)
        Me.btnNew.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNew.MinimumSize = New System.Drawing.Size(118, 34)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(118, 34)
        Me.btnNew.TabIndex = 0
        Me.btnNew.Text = "New Template"
        Me.ToolTip1.SetToolTip(Me.btnNew, "Create a new template in a dialog.")
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'btnRestoreDefaults
        '
        Me.btnRestoreDefaults.AutoSize = True
        Me.btnRestoreDefaults.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(65, Byte), Integer))
        Me.btnRestoreDefaults.Location = New System.Drawing.Point(130, 7)
        Me.btnRestoreDefaults.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRestoreDefaults.MinimumSize = New System.Drawing.Size(180, 34)
        Me.btnRestoreDefaults.Name = "btnRestoreDefaults"
        Me.btnRestoreDefaults.Size = New System.Drawing.Size(180, 34)
        Me.btnRestoreDefaults.TabIndex = 5
        Me.btnRestoreDefaults.Text = "Restore Missing Defaults"
        Me.ToolTip1.SetToolTip(Me.btnRestoreDefaults, "Add missing built-in templates without deleting customized templates.")
        Me.btnRestoreDefaults.UseVisualStyleBackColor = True
        '
        'btnExportFiles
        '
        Me.btnExportFiles.AutoSize = True
        Me.btnExportFiles.ForeColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(91, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.btnExportFiles.Location = New System.Drawing.Point(318, 7)
        Me.btnExportFiles.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExportFiles.MinimumSize = New System.Drawing.Size(116, 34)
        Me.btnExportFiles.Name = "btnExportFiles"
        Me.btnExportFiles.Size = New System.Drawing.Size(116, 34)
        Me.btnExportFiles.TabIndex = 6
        Me.btnExportFiles.Text = "Export Files"
        Me.ToolTip1.SetToolTip(Me.btnExportFiles, "Export database templates to the configured report path.")
        Me.btnExportFiles.UseVisualStyleBackColor = True
        '
        'btnReload
        '
        Me.btnReload.AutoSize = True
        Me.btnReload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnReload.Location = New System.Drawing.Point(442, 7)
        Me.btnReload.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReload.MinimumSize = New System.Drawing.Size(96, 34)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(96, 34)
        Me.btnReload.TabIndex = 7
        Me.btnReload.Text = "Reload"
        Me.ToolTip1.SetToolTip(Me.btnReload, "Reload templates from the database.")
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgv.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv.BackgroundColor = System.Drawing.Color.White
        Me.dgv.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(246, Byte), Integer))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colActionEdit, Me.colActionPreview, Me.colActionDelete})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(178, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgv.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.EnableHeadersVisualStyles = False
        Me.dgv.Location = New System.Drawing.Point(15, 139)
        Me.dgv.MultiSelect = False
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.RowHeadersWidth = 51
        Me.dgv.RowTemplate.Height = 34
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(1307, 493)
        Me.dgv.StandardTab = True
        Me.dgv.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.dgv, "Use row action buttons to edit, preview, or delete a template.")
        '
        'colActionEdit
        '
        Me.colActionEdit.FillWeight = 38.0!
        Me.colActionEdit.HeaderText = ""
        Me.colActionEdit.MinimumWidth = 68
        Me.colActionEdit.Name = "colActionEdit"
        Me.colActionEdit.ReadOnly = True
        Me.colActionEdit.Text = "Edit"
        Me.colActionEdit.UseColumnTextForButtonValue = True
        '
        'colActionPreview
        '
        Me.colActionPreview.FillWeight = 46.0!
        Me.colActionPreview.HeaderText = ""
        Me.colActionPreview.MinimumWidth = 78
        Me.colActionPreview.Name = "colActionPreview"
        Me.colActionPreview.ReadOnly = True
        Me.colActionPreview.Text = "Preview"
        Me.colActionPreview.UseColumnTextForButtonValue = True
        '
        'colActionDelete
        '
        Me.colActionDelete.FillWeight = 42.0!
        Me.colActionDelete.HeaderText = ""
        Me.colActionDelete.MinimumWidth = 74
        Me.colActionDelete.Name = "colActionDelete"
        Me.colActionDelete.ReadOnly = True
        Me.colActionDelete.Text = "Delete"
        Me.colActionDelete.UseColumnTextForButtonValue = True
        '
        'lblListStatus
        '
        Me.lblListStatus.AutoEllipsis = True
        Me.lblListStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblListStatus.ForeColor = System.Drawing.Color.DimGray
        Me.lblListStatus.Location = New System.Drawing.Point(15, 635)
        Me.lblListStatus.Name = "lblListStatus"
        Me.lblListStatus.Size = New System.Drawing.Size(1307, 28)
        Me.lblListStatus.TabIndex = 3
        Me.lblListStatus.Text = "Ready"
        Me.lblListStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus
        '
        Me.lblStatus.AutoEllipsis = True
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.ForeColor = System.Drawing.Color.DimGray
        Me.lblStatus.Location = New System.Drawing.Point(15, 663)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(1307, 34)
        Me.lblStatus.TabIndex = 10
        Me.lblStatus.Text = "Ready"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl
        '
        Me.pnl.ColumnCount = 4
        Me.pnl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.pnl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.0!))
        Me.pnl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.pnl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.0!))
        Me.pnl.Controls.Add(Me.lblTitle, 0, 0)
        Me.pnl.Controls.Add(Me.lblHelp, 0, 1)
        Me.pnl.Controls.Add(Me.lblName, 0, 2)
        Me.pnl.Controls.Add(Me.txtName, 1, 2)
        Me.pnl.Controls.Add(Me.lblLang, 0, 3)
        Me.pnl.Controls.Add(Me.cboLang, 1, 3)
        Me.pnl.Controls.Add(Me.chkMain, 2, 3)
        Me.pnl.Controls.Add(Me.lblHtml, 0, 5)
        Me.pnl.Controls.Add(Me.rtbHtml, 0, 6)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 0)
        Me.pnl.Name = "pnl"
        Me.pnl.Padding = New System.Windows.Forms.Padding(14)
        Me.pnl.RowCount = 8
        Me.pnl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.pnl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.pnl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.pnl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.pnl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.pnl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.pnl.Size = New System.Drawing.Size(96, 100)
        Me.pnl.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.pnl.SetColumnSpan(Me.lblTitle, 4)
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(17, 14)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(63, 38)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Template Details"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHelp
        '
        Me.lblHelp.AutoEllipsis = True
        Me.pnl.SetColumnSpan(Me.lblHelp, 4)
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHelp.ForeColor = System.Drawing.Color.DimGray
        Me.lblHelp.Location = New System.Drawing.Point(17, 52)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(63, 44)
        Me.lblHelp.TabIndex = 1
        Me.lblHelp.Text = "Use Edit HTML for layout changes, Preview before printing, and Restore Missing De" & _
    "faults to add built-in templates without deleting user templates."
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName
        '
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblName.Location = New System.Drawing.Point(17, 96)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(88, 38)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName
        '
        Me.pnl.SetColumnSpan(Me.txtName, 3)
        Me.txtName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtName.Location = New System.Drawing.Point(111, 99)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(1, 20)
        Me.txtName.TabIndex = 3
        '
        'lblLang
        '
        Me.lblLang.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLang.Location = New System.Drawing.Point(17, 134)
        Me.lblLang.Name = "lblLang"
        Me.lblLang.Size = New System.Drawing.Size(88, 38)
        Me.lblLang.TabIndex = 4
        Me.lblLang.Text = "Language"
        Me.lblLang.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboLang
        '
        Me.cboLang.Dock = System.Windows.Forms.DockStyle.Left
        Me.cboLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLang.FormattingEnabled = True
        Me.cboLang.Items.AddRange(New Object() {"ar", "en", "mix"})
        Me.cboLang.Location = New System.Drawing.Point(111, 137)
        Me.cboLang.Name = "cboLang"
        Me.cboLang.Size = New System.Drawing.Size(1, 21)
        Me.cboLang.TabIndex = 5
        '
        'chkMain
        '
        Me.chkMain.AutoSize = True
        Me.pnl.SetColumnSpan(Me.chkMain, 2)
        Me.chkMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkMain.Location = New System.Drawing.Point(41, 137)
        Me.chkMain.Name = "chkMain"
        Me.chkMain.Size = New System.Drawing.Size(39, 32)
        Me.chkMain.TabIndex = 6
        Me.chkMain.Text = "Main template for this language"
        Me.chkMain.UseVisualStyleBackColor = True
        '
        'lblHtml
        '
        Me.lblHtml.AutoEllipsis = True
        Me.pnl.SetColumnSpan(Me.lblHtml, 4)
        Me.lblHtml.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHtml.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHtml.Location = New System.Drawing.Point(17, 266)
        Me.lblHtml.Name = "lblHtml"
        Me.lblHtml.Size = New System.Drawing.Size(63, 30)
        Me.lblHtml.TabIndex = 8
        Me.lblHtml.Text = "HTML Preview"
        Me.lblHtml.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rtbHtml
        '
        Me.pnl.SetColumnSpan(Me.rtbHtml, 4)
        Me.rtbHtml.DetectUrls = False
        Me.rtbHtml.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbHtml.Font = New System.Drawing.Font("Consolas", 9.0!)
        Me.rtbHtml.Location = New System.Drawing.Point(17, 299)
        Me.rtbHtml.Name = "rtbHtml"
        Me.rtbHtml.ReadOnly = True
        Me.rtbHtml.Size = New System.Drawing.Size(63, 1)
        Me.rtbHtml.TabIndex = 9
        Me.rtbHtml.Text = ""
        Me.ToolTip1.SetToolTip(Me.rtbHtml, "Read-only preview. Use Edit HTML to change the layout.")
        '
        'btnSave
        '
        Me.btnSave.AutoSize = True
        Me.btnSave.Location = New System.Drawing.Point(108, 4)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSave.MinimumSize = New System.Drawing.Size(96, 34)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(96, 34)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save the current template and export HTML files.")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnEditHtml
        '
        Me.btnEditHtml.AutoSize = True
        Me.btnEditHtml.Location = New System.Drawing.Point(212, 4)
        Me.btnEditHtml.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEditHtml.MinimumSize = New System.Drawing.Size(116, 34)
        Me.btnEditHtml.Name = "btnEditHtml"
        Me.btnEditHtml.Size = New System.Drawing.Size(116, 34)
        Me.btnEditHtml.TabIndex = 2
        Me.btnEditHtml.Text = "Edit HTML"
        Me.ToolTip1.SetToolTip(Me.btnEditHtml, "Open the template designer.")
        Me.btnEditHtml.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.AutoSize = True
        Me.btnPreview.Location = New System.Drawing.Point(336, 4)
        Me.btnPreview.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPreview.MinimumSize = New System.Drawing.Size(96, 34)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(96, 34)
        Me.btnPreview.TabIndex = 3
        Me.btnPreview.Text = "Preview"
        Me.ToolTip1.SetToolTip(Me.btnPreview, "Preview the current HTML with a sample bill.")
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.AutoSize = True
        Me.btnDelete.Location = New System.Drawing.Point(440, 4)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDelete.MinimumSize = New System.Drawing.Size(96, 34)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(96, 34)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Delete"
        Me.ToolTip1.SetToolTip(Me.btnDelete, "Delete a non-main template after confirmation.")
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'frmHTMLTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1337, 709)
        Me.Controls.Add(Me.split)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(980, 620)
        Me.Name = "frmHTMLTemplate"
        Me.Text = "HTML Template Manager"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.split.Panel1.ResumeLayout(False)
        Me.split.Panel2.ResumeLayout(False)
        CType(Me.split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.split.ResumeLayout(False)
        Me.leftLayout.ResumeLayout(False)
        Me.leftLayout.PerformLayout()
        Me.flow.ResumeLayout(False)
        Me.flow.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl.ResumeLayout(False)
        Me.pnl.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents split As System.Windows.Forms.SplitContainer
    Friend WithEvents leftLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTemplates As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents lblListStatus As System.Windows.Forms.Label
    Friend WithEvents pnl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblLang As System.Windows.Forms.Label
    Friend WithEvents cboLang As System.Windows.Forms.ComboBox
    Friend WithEvents chkMain As System.Windows.Forms.CheckBox
    Friend WithEvents flow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnEditHtml As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnRestoreDefaults As System.Windows.Forms.Button
    Friend WithEvents btnExportFiles As System.Windows.Forms.Button
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents lblHtml As System.Windows.Forms.Label
    Friend WithEvents rtbHtml As System.Windows.Forms.RichTextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents colTemplateId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTemplateName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLangCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIsMain As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colUpdatedAt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colActionEdit As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colActionPreview As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colActionDelete As System.Windows.Forms.DataGridViewButtonColumn
End Class
