<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_sys_city_master
    Inherits PrisaVex.MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.RootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.EntryLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCityId = New System.Windows.Forms.Label()
        Me.txtCityId = New System.Windows.Forms.TextBox()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.cmbCountry = New System.Windows.Forms.ComboBox()
        Me.lblCityEnName = New System.Windows.Forms.Label()
        Me.txtCityEnName = New System.Windows.Forms.TextBox()
        Me.lblCityArName = New System.Windows.Forms.Label()
        Me.txtCityArName = New System.Windows.Forms.TextBox()
        Me.lblGovernorateEnName = New System.Windows.Forms.Label()
        Me.cmbGovernorateEnName = New System.Windows.Forms.ComboBox()
        Me.lblGovernorateArName = New System.Windows.Forms.Label()
        Me.cmbGovernorateArName = New System.Windows.Forms.ComboBox()
        Me.FilterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblCountryFilter = New System.Windows.Forms.Label()
        Me.cmbCountryFilter = New System.Windows.Forms.ComboBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.RootLayout.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.EntryLayout.SuspendLayout()
        Me.FilterLayout.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RootLayout
        '
        Me.RootLayout.ColumnCount = 1
        Me.RootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.RootLayout.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.RootLayout.Controls.Add(Me.GroupBox1, 0, 1)
        Me.RootLayout.Controls.Add(Me.FilterLayout, 0, 2)
        Me.RootLayout.Controls.Add(Me.DataGridView1, 0, 3)
        Me.RootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RootLayout.Location = New System.Drawing.Point(0, 0)
        Me.RootLayout.Name = "RootLayout"
        Me.RootLayout.Padding = New System.Windows.Forms.Padding(12, 0, 12, 12)
        Me.RootLayout.RowCount = 4
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.RootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.RootLayout.Size = New System.Drawing.Size(884, 561)
        Me.RootLayout.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnSave, Me.btnDelete, Me.btnClose})
        Me.ToolStrip1.Location = New System.Drawing.Point(12, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(860, 58)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnNew
        '
        Me.btnNew.AutoSize = False
        Me.btnNew.BackColor = System.Drawing.Color.Transparent
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnNew.ForeColor = System.Drawing.Color.Black
        Me.btnNew.Image = My.Resources.Resources._New
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btnNew.Size = New System.Drawing.Size(75, 54)
        Me.btnNew.Text = "New"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSave
        '
        Me.btnSave.AutoSize = False
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnSave.ForeColor = System.Drawing.Color.Black
        Me.btnSave.Image = My.Resources.Resources.Save
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(70, 54)
        Me.btnSave.Text = "Save"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDelete
        '
        Me.btnDelete.AutoSize = False
        Me.btnDelete.BackColor = System.Drawing.Color.Transparent
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnDelete.ForeColor = System.Drawing.Color.Black
        Me.btnDelete.Image = My.Resources.Resources.Delete
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btnDelete.Size = New System.Drawing.Size(78, 54)
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.Image = My.Resources.Resources.Closeing
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(63, 55)
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.EntryLayout)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(15, 61)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(12, 16, 12, 12)
        Me.GroupBox1.Size = New System.Drawing.Size(854, 154)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "City Info."
        '
        'EntryLayout
        '
        Me.EntryLayout.ColumnCount = 4
        Me.EntryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.EntryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.EntryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 155.0!))
        Me.EntryLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.EntryLayout.Controls.Add(Me.lblCityId, 0, 0)
        Me.EntryLayout.Controls.Add(Me.txtCityId, 1, 0)
        Me.EntryLayout.Controls.Add(Me.lblCountry, 2, 0)
        Me.EntryLayout.Controls.Add(Me.cmbCountry, 3, 0)
        Me.EntryLayout.Controls.Add(Me.lblCityEnName, 0, 1)
        Me.EntryLayout.Controls.Add(Me.txtCityEnName, 1, 1)
        Me.EntryLayout.Controls.Add(Me.lblCityArName, 2, 1)
        Me.EntryLayout.Controls.Add(Me.txtCityArName, 3, 1)
        Me.EntryLayout.Controls.Add(Me.lblGovernorateEnName, 0, 2)
        Me.EntryLayout.Controls.Add(Me.cmbGovernorateEnName, 1, 2)
        Me.EntryLayout.Controls.Add(Me.lblGovernorateArName, 2, 2)
        Me.EntryLayout.Controls.Add(Me.cmbGovernorateArName, 3, 2)
        Me.EntryLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntryLayout.Location = New System.Drawing.Point(12, 31)
        Me.EntryLayout.Name = "EntryLayout"
        Me.EntryLayout.RowCount = 3
        Me.EntryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.EntryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.EntryLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.EntryLayout.Size = New System.Drawing.Size(830, 111)
        Me.EntryLayout.TabIndex = 0
        '
        'lblCityId
        '
        Me.lblCityId.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCityId.Location = New System.Drawing.Point(3, 0)
        Me.lblCityId.Name = "lblCityId"
        Me.lblCityId.Size = New System.Drawing.Size(139, 37)
        Me.lblCityId.TabIndex = 0
        Me.lblCityId.Text = "City ID"
        Me.lblCityId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCityId
        '
        Me.txtCityId.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCityId.Location = New System.Drawing.Point(148, 8)
        Me.txtCityId.Margin = New System.Windows.Forms.Padding(3, 8, 10, 3)
        Me.txtCityId.Name = "txtCityId"
        Me.txtCityId.ReadOnly = True
        Me.txtCityId.Size = New System.Drawing.Size(252, 22)
        Me.txtCityId.TabIndex = 0
        Me.txtCityId.TabStop = False
        '
        'lblCountry
        '
        Me.lblCountry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountry.Location = New System.Drawing.Point(413, 0)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(149, 37)
        Me.lblCountry.TabIndex = 2
        Me.lblCountry.Text = "Country *"
        Me.lblCountry.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbCountry
        '
        Me.cmbCountry.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbCountry.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbCountry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCountry.FormattingEnabled = True
        Me.cmbCountry.Location = New System.Drawing.Point(568, 8)
        Me.cmbCountry.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.Size = New System.Drawing.Size(259, 22)
        Me.cmbCountry.TabIndex = 1
        '
        'lblCityEnName
        '
        Me.lblCityEnName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCityEnName.Location = New System.Drawing.Point(3, 37)
        Me.lblCityEnName.Name = "lblCityEnName"
        Me.lblCityEnName.Size = New System.Drawing.Size(139, 37)
        Me.lblCityEnName.TabIndex = 4
        Me.lblCityEnName.Text = "English City *"
        Me.lblCityEnName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCityEnName
        '
        Me.txtCityEnName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCityEnName.Location = New System.Drawing.Point(148, 45)
        Me.txtCityEnName.Margin = New System.Windows.Forms.Padding(3, 8, 10, 3)
        Me.txtCityEnName.MaxLength = 4000
        Me.txtCityEnName.Name = "txtCityEnName"
        Me.txtCityEnName.Size = New System.Drawing.Size(252, 22)
        Me.txtCityEnName.TabIndex = 2
        '
        'lblCityArName
        '
        Me.lblCityArName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCityArName.Location = New System.Drawing.Point(413, 37)
        Me.lblCityArName.Name = "lblCityArName"
        Me.lblCityArName.Size = New System.Drawing.Size(149, 37)
        Me.lblCityArName.TabIndex = 6
        Me.lblCityArName.Text = "Arabic City"
        Me.lblCityArName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCityArName
        '
        Me.txtCityArName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCityArName.Location = New System.Drawing.Point(568, 45)
        Me.txtCityArName.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.txtCityArName.MaxLength = 4000
        Me.txtCityArName.Name = "txtCityArName"
        Me.txtCityArName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtCityArName.Size = New System.Drawing.Size(259, 22)
        Me.txtCityArName.TabIndex = 3
        Me.txtCityArName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGovernorateEnName
        '
        Me.lblGovernorateEnName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGovernorateEnName.Location = New System.Drawing.Point(3, 74)
        Me.lblGovernorateEnName.Name = "lblGovernorateEnName"
        Me.lblGovernorateEnName.Size = New System.Drawing.Size(139, 37)
        Me.lblGovernorateEnName.TabIndex = 8
        Me.lblGovernorateEnName.Text = "Governorate (En)"
        Me.lblGovernorateEnName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbGovernorateEnName
        '
        Me.cmbGovernorateEnName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbGovernorateEnName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGovernorateEnName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbGovernorateEnName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGovernorateEnName.FormattingEnabled = True
        Me.cmbGovernorateEnName.Location = New System.Drawing.Point(148, 82)
        Me.cmbGovernorateEnName.Margin = New System.Windows.Forms.Padding(3, 8, 10, 3)
        Me.cmbGovernorateEnName.Name = "cmbGovernorateEnName"
        Me.cmbGovernorateEnName.Size = New System.Drawing.Size(252, 22)
        Me.cmbGovernorateEnName.TabIndex = 4
        '
        'lblGovernorateArName
        '
        Me.lblGovernorateArName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGovernorateArName.Location = New System.Drawing.Point(413, 74)
        Me.lblGovernorateArName.Name = "lblGovernorateArName"
        Me.lblGovernorateArName.Size = New System.Drawing.Size(149, 37)
        Me.lblGovernorateArName.TabIndex = 10
        Me.lblGovernorateArName.Text = "Governorate (Ar)"
        Me.lblGovernorateArName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbGovernorateArName
        '
        Me.cmbGovernorateArName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbGovernorateArName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbGovernorateArName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbGovernorateArName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGovernorateArName.FormattingEnabled = True
        Me.cmbGovernorateArName.Location = New System.Drawing.Point(568, 82)
        Me.cmbGovernorateArName.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.cmbGovernorateArName.Name = "cmbGovernorateArName"
        Me.cmbGovernorateArName.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cmbGovernorateArName.Size = New System.Drawing.Size(259, 22)
        Me.cmbGovernorateArName.TabIndex = 5
        '
        'FilterLayout
        '
        Me.FilterLayout.ColumnCount = 4
        Me.FilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.FilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.FilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.FilterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.FilterLayout.Controls.Add(Me.lblSearch, 0, 0)
        Me.FilterLayout.Controls.Add(Me.txtSearch, 1, 0)
        Me.FilterLayout.Controls.Add(Me.lblCountryFilter, 2, 0)
        Me.FilterLayout.Controls.Add(Me.cmbCountryFilter, 3, 0)
        Me.FilterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FilterLayout.Location = New System.Drawing.Point(15, 221)
        Me.FilterLayout.Name = "FilterLayout"
        Me.FilterLayout.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.FilterLayout.RowCount = 1
        Me.FilterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FilterLayout.Size = New System.Drawing.Size(854, 42)
        Me.FilterLayout.TabIndex = 2
        '
        'lblSearch
        '
        Me.lblSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearch.Location = New System.Drawing.Point(3, 3)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(84, 36)
        Me.lblSearch.TabIndex = 0
        Me.lblSearch.Text = "Search"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSearch
        '
        Me.txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSearch.Location = New System.Drawing.Point(93, 13)
        Me.txtSearch.Margin = New System.Windows.Forms.Padding(3, 10, 10, 3)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(385, 22)
        Me.txtSearch.TabIndex = 6
        '
        'lblCountryFilter
        '
        Me.lblCountryFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCountryFilter.Location = New System.Drawing.Point(491, 3)
        Me.lblCountryFilter.Name = "lblCountryFilter"
        Me.lblCountryFilter.Size = New System.Drawing.Size(94, 36)
        Me.lblCountryFilter.TabIndex = 2
        Me.lblCountryFilter.Text = "Country"
        Me.lblCountryFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbCountryFilter
        '
        Me.cmbCountryFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCountryFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCountryFilter.FormattingEnabled = True
        Me.cmbCountryFilter.Location = New System.Drawing.Point(591, 13)
        Me.cmbCountryFilter.Margin = New System.Windows.Forms.Padding(3, 10, 10, 3)
        Me.cmbCountryFilter.Name = "cmbCountryFilter"
        Me.cmbCountryFilter.Size = New System.Drawing.Size(253, 22)
        Me.cmbCountryFilter.TabIndex = 7
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(244, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(15, 269)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(854, 277)
        Me.DataGridView1.TabIndex = 10
        Me.DataGridView1.TabStop = False
        '
        'frm_sys_city_master
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.RootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(780, 520)
        Me.Name = "frm_sys_city_master"
        Me.Text = "City Master"
        Me.RootLayout.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.EntryLayout.ResumeLayout(False)
        Me.EntryLayout.PerformLayout()
        Me.FilterLayout.ResumeLayout(False)
        Me.FilterLayout.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents EntryLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblCityId As System.Windows.Forms.Label
    Friend WithEvents txtCityId As System.Windows.Forms.TextBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents cmbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents lblCityEnName As System.Windows.Forms.Label
    Friend WithEvents txtCityEnName As System.Windows.Forms.TextBox
    Friend WithEvents lblCityArName As System.Windows.Forms.Label
    Friend WithEvents txtCityArName As System.Windows.Forms.TextBox
    Friend WithEvents lblGovernorateEnName As System.Windows.Forms.Label
    Friend WithEvents cmbGovernorateEnName As System.Windows.Forms.ComboBox
    Friend WithEvents lblGovernorateArName As System.Windows.Forms.Label
    Friend WithEvents cmbGovernorateArName As System.Windows.Forms.ComboBox
    Friend WithEvents FilterLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblCountryFilter As System.Windows.Forms.Label
    Friend WithEvents cmbCountryFilter As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
End Class
