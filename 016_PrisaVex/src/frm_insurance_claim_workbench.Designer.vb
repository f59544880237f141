<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_insurance_claim_workbench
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
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.filterPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.cmbCompany = New System.Windows.Forms.ComboBox()
        Me.lblBranch = New System.Windows.Forms.Label()
        Me.txtBranch = New System.Windows.Forms.TextBox()
        Me.lblPatient = New System.Windows.Forms.Label()
        Me.txtPatient = New System.Windows.Forms.TextBox()
        Me.lblInvoice = New System.Windows.Forms.Label()
        Me.txtInvoice = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.lblView = New System.Windows.Forms.Label()
        Me.cmbViewMode = New System.Windows.Forms.ComboBox()
        Me.lblDateFrom = New System.Windows.Forms.Label()
        Me.dtDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblDateTo = New System.Windows.Forms.Label()
        Me.dtDateTo = New System.Windows.Forms.DateTimePicker()
        Me.lblDueFrom = New System.Windows.Forms.Label()
        Me.dtDueFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblDueTo = New System.Windows.Forms.Label()
        Me.dtDueTo = New System.Windows.Forms.DateTimePicker()
        Me.buttonPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.summaryPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOpenBalance = New System.Windows.Forms.Label()
        Me.lblSubmitted = New System.Windows.Forms.Label()
        Me.lblAccepted = New System.Windows.Forms.Label()
        Me.lblRejected = New System.Windows.Forms.Label()
        Me.lblPaid = New System.Windows.Forms.Label()
        Me.lblRows = New System.Windows.Forms.Label()
        Me.mainPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvClaims = New System.Windows.Forms.DataGridView()
        Me.actionPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblActionTitle = New System.Windows.Forms.Label()
        Me.lblAuditHint = New System.Windows.Forms.Label()
        Me.actionButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnReview = New System.Windows.Forms.Button()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.btnPartAccept = New System.Windows.Forms.Button()
        Me.btnReject = New System.Windows.Forms.Button()
        Me.btnSettle = New System.Windows.Forms.Button()
        Me.btnWriteOff = New System.Windows.Forms.Button()
        Me.btnCorrect = New System.Windows.Forms.Button()
        Me.btnResubmit = New System.Windows.Forms.Button()
        Me.btnCloseClaim = New System.Windows.Forms.Button()
        Me.btnReverse = New System.Windows.Forms.Button()
        Me.rootLayout.SuspendLayout()
        Me.filterPanel.SuspendLayout()
        Me.buttonPanel.SuspendLayout()
        Me.summaryPanel.SuspendLayout()
        Me.mainPanel.SuspendLayout()
        CType(Me.dgvClaims, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.actionPanel.SuspendLayout()
        Me.actionButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.filterPanel, 0, 0)
        Me.rootLayout.Controls.Add(Me.summaryPanel, 0, 1)
        Me.rootLayout.Controls.Add(Me.mainPanel, 0, 2)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.RowCount = 3
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Size = New System.Drawing.Size(1264, 761)
        Me.rootLayout.TabIndex = 0
        '
        'filterPanel
        '
        Me.filterPanel.BackColor = System.Drawing.Color.White
        Me.filterPanel.ColumnCount = 12
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 62.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.filterPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.filterPanel.Controls.Add(Me.lblCompany, 0, 0)
        Me.filterPanel.Controls.Add(Me.cmbCompany, 1, 0)
        Me.filterPanel.Controls.Add(Me.lblBranch, 2, 0)
        Me.filterPanel.Controls.Add(Me.txtBranch, 3, 0)
        Me.filterPanel.Controls.Add(Me.lblPatient, 4, 0)
        Me.filterPanel.Controls.Add(Me.txtPatient, 5, 0)
        Me.filterPanel.Controls.Add(Me.lblInvoice, 6, 0)
        Me.filterPanel.Controls.Add(Me.txtInvoice, 7, 0)
        Me.filterPanel.Controls.Add(Me.lblStatus, 8, 0)
        Me.filterPanel.Controls.Add(Me.cmbStatus, 9, 0)
        Me.filterPanel.Controls.Add(Me.lblView, 10, 0)
        Me.filterPanel.Controls.Add(Me.cmbViewMode, 11, 0)
        Me.filterPanel.Controls.Add(Me.lblDateFrom, 0, 1)
        Me.filterPanel.Controls.Add(Me.dtDateFrom, 1, 1)
        Me.filterPanel.Controls.Add(Me.lblDateTo, 2, 1)
        Me.filterPanel.Controls.Add(Me.dtDateTo, 3, 1)
        Me.filterPanel.Controls.Add(Me.lblDueFrom, 4, 1)
        Me.filterPanel.Controls.Add(Me.dtDueFrom, 5, 1)
        Me.filterPanel.Controls.Add(Me.lblDueTo, 6, 1)
        Me.filterPanel.Controls.Add(Me.dtDueTo, 7, 1)
        Me.filterPanel.Controls.Add(Me.buttonPanel, 8, 1)
        Me.filterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterPanel.Location = New System.Drawing.Point(8, 8)
        Me.filterPanel.Margin = New System.Windows.Forms.Padding(8)
        Me.filterPanel.Name = "filterPanel"
        Me.filterPanel.Padding = New System.Windows.Forms.Padding(8)
        Me.filterPanel.RowCount = 2
        Me.filterPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.filterPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.filterPanel.Size = New System.Drawing.Size(1248, 126)
        Me.filterPanel.TabIndex = 0
        '
        'lblCompany
        '
        Me.lblCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCompany.Location = New System.Drawing.Point(11, 8)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(76, 55)
        Me.lblCompany.TabIndex = 0
        Me.lblCompany.Text = "Company"
        Me.lblCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbCompany
        '
        Me.cmbCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbCompany.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCompany.Location = New System.Drawing.Point(93, 11)
        Me.cmbCompany.Name = "cmbCompany"
        Me.cmbCompany.Size = New System.Drawing.Size(165, 22)
        Me.cmbCompany.TabIndex = 1
        '
        'lblBranch
        '
        Me.lblBranch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBranch.Location = New System.Drawing.Point(264, 8)
        Me.lblBranch.Name = "lblBranch"
        Me.lblBranch.Size = New System.Drawing.Size(58, 55)
        Me.lblBranch.TabIndex = 2
        Me.lblBranch.Text = "Branch"
        Me.lblBranch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBranch
        '
        Me.txtBranch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBranch.Location = New System.Drawing.Point(328, 11)
        Me.txtBranch.Name = "txtBranch"
        Me.txtBranch.Size = New System.Drawing.Size(101, 22)
        Me.txtBranch.TabIndex = 3
        '
        'lblPatient
        '
        Me.lblPatient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPatient.Location = New System.Drawing.Point(435, 8)
        Me.lblPatient.Name = "lblPatient"
        Me.lblPatient.Size = New System.Drawing.Size(60, 55)
        Me.lblPatient.TabIndex = 4
        Me.lblPatient.Text = "Patient"
        Me.lblPatient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPatient
        '
        Me.txtPatient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPatient.Location = New System.Drawing.Point(501, 11)
        Me.txtPatient.Name = "txtPatient"
        Me.txtPatient.Size = New System.Drawing.Size(122, 22)
        Me.txtPatient.TabIndex = 5
        '
        'lblInvoice
        '
        Me.lblInvoice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInvoice.Location = New System.Drawing.Point(629, 8)
        Me.lblInvoice.Name = "lblInvoice"
        Me.lblInvoice.Size = New System.Drawing.Size(56, 55)
        Me.lblInvoice.TabIndex = 6
        Me.lblInvoice.Text = "Invoice"
        Me.lblInvoice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtInvoice
        '
        Me.txtInvoice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInvoice.Location = New System.Drawing.Point(691, 11)
        Me.txtInvoice.Name = "txtInvoice"
        Me.txtInvoice.Size = New System.Drawing.Size(122, 22)
        Me.txtInvoice.TabIndex = 7
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Location = New System.Drawing.Point(819, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(58, 55)
        Me.lblStatus.TabIndex = 8
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbStatus
        '
        Me.cmbStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.Location = New System.Drawing.Point(883, 11)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(144, 22)
        Me.cmbStatus.TabIndex = 9
        '
        'lblView
        '
        Me.lblView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblView.Location = New System.Drawing.Point(1033, 8)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(52, 55)
        Me.lblView.TabIndex = 10
        Me.lblView.Text = "View"
        Me.lblView.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbViewMode
        '
        Me.cmbViewMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbViewMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbViewMode.Location = New System.Drawing.Point(1091, 11)
        Me.cmbViewMode.Name = "cmbViewMode"
        Me.cmbViewMode.Size = New System.Drawing.Size(146, 22)
        Me.cmbViewMode.TabIndex = 11
        '
        'lblDateFrom
        '
        Me.lblDateFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDateFrom.Location = New System.Drawing.Point(11, 63)
        Me.lblDateFrom.Name = "lblDateFrom"
        Me.lblDateFrom.Size = New System.Drawing.Size(76, 55)
        Me.lblDateFrom.TabIndex = 12
        Me.lblDateFrom.Text = "Date From"
        Me.lblDateFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtDateFrom
        '
        Me.dtDateFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDateFrom.Location = New System.Drawing.Point(93, 66)
        Me.dtDateFrom.Name = "dtDateFrom"
        Me.dtDateFrom.ShowCheckBox = True
        Me.dtDateFrom.Size = New System.Drawing.Size(165, 22)
        Me.dtDateFrom.TabIndex = 13
        '
        'lblDateTo
        '
        Me.lblDateTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDateTo.Location = New System.Drawing.Point(264, 63)
        Me.lblDateTo.Name = "lblDateTo"
        Me.lblDateTo.Size = New System.Drawing.Size(58, 55)
        Me.lblDateTo.TabIndex = 14
        Me.lblDateTo.Text = "Date To"
        Me.lblDateTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtDateTo
        '
        Me.dtDateTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtDateTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDateTo.Location = New System.Drawing.Point(328, 66)
        Me.dtDateTo.Name = "dtDateTo"
        Me.dtDateTo.ShowCheckBox = True
        Me.dtDateTo.Size = New System.Drawing.Size(101, 22)
        Me.dtDateTo.TabIndex = 15
        '
        'lblDueFrom
        '
        Me.lblDueFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDueFrom.Location = New System.Drawing.Point(435, 63)
        Me.lblDueFrom.Name = "lblDueFrom"
        Me.lblDueFrom.Size = New System.Drawing.Size(60, 55)
        Me.lblDueFrom.TabIndex = 16
        Me.lblDueFrom.Text = "Due From"
        Me.lblDueFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtDueFrom
        '
        Me.dtDueFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtDueFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDueFrom.Location = New System.Drawing.Point(501, 66)
        Me.dtDueFrom.Name = "dtDueFrom"
        Me.dtDueFrom.ShowCheckBox = True
        Me.dtDueFrom.Size = New System.Drawing.Size(122, 22)
        Me.dtDueFrom.TabIndex = 17
        '
        'lblDueTo
        '
        Me.lblDueTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDueTo.Location = New System.Drawing.Point(629, 63)
        Me.lblDueTo.Name = "lblDueTo"
        Me.lblDueTo.Size = New System.Drawing.Size(56, 55)
        Me.lblDueTo.TabIndex = 18
        Me.lblDueTo.Text = "Due To"
        Me.lblDueTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtDueTo
        '
        Me.dtDueTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtDueTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDueTo.Location = New System.Drawing.Point(691, 66)
        Me.dtDueTo.Name = "dtDueTo"
        Me.dtDueTo.ShowCheckBox = True
        Me.dtDueTo.Size = New System.Drawing.Size(122, 22)
        Me.dtDueTo.TabIndex = 19
        '
        'buttonPanel
        '
        Me.filterPanel.SetColumnSpan(Me.buttonPanel, 4)
        Me.buttonPanel.Controls.Add(Me.btnRefresh)
        Me.buttonPanel.Controls.Add(Me.btnReset)
        Me.buttonPanel.Controls.Add(Me.btnPrint)
        Me.buttonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.buttonPanel.Location = New System.Drawing.Point(819, 66)
        Me.buttonPanel.Name = "buttonPanel"
        Me.buttonPanel.Size = New System.Drawing.Size(418, 49)
        Me.buttonPanel.TabIndex = 24
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(337, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(78, 23)
        Me.btnRefresh.TabIndex = 0
        Me.btnRefresh.Text = "Refresh"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(261, 3)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(70, 23)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "Reset"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(185, 3)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(70, 23)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "Print"
        '
        'summaryPanel
        '
        Me.summaryPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.summaryPanel.ColumnCount = 6
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.summaryPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.summaryPanel.Controls.Add(Me.lblOpenBalance, 0, 0)
        Me.summaryPanel.Controls.Add(Me.lblSubmitted, 1, 0)
        Me.summaryPanel.Controls.Add(Me.lblAccepted, 2, 0)
        Me.summaryPanel.Controls.Add(Me.lblRejected, 3, 0)
        Me.summaryPanel.Controls.Add(Me.lblPaid, 4, 0)
        Me.summaryPanel.Controls.Add(Me.lblRows, 5, 0)
        Me.summaryPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.summaryPanel.Location = New System.Drawing.Point(8, 150)
        Me.summaryPanel.Margin = New System.Windows.Forms.Padding(8)
        Me.summaryPanel.Name = "summaryPanel"
        Me.summaryPanel.Padding = New System.Windows.Forms.Padding(8)
        Me.summaryPanel.RowCount = 1
        Me.summaryPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.summaryPanel.Size = New System.Drawing.Size(1248, 38)
        Me.summaryPanel.TabIndex = 1
        '
        'lblOpenBalance
        '
        Me.lblOpenBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOpenBalance.Location = New System.Drawing.Point(11, 8)
        Me.lblOpenBalance.Name = "lblOpenBalance"
        Me.lblOpenBalance.Size = New System.Drawing.Size(215, 22)
        Me.lblOpenBalance.TabIndex = 0
        '
        'lblSubmitted
        '
        Me.lblSubmitted.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSubmitted.Location = New System.Drawing.Point(232, 8)
        Me.lblSubmitted.Name = "lblSubmitted"
        Me.lblSubmitted.Size = New System.Drawing.Size(215, 22)
        Me.lblSubmitted.TabIndex = 1
        '
        'lblAccepted
        '
        Me.lblAccepted.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAccepted.Location = New System.Drawing.Point(453, 8)
        Me.lblAccepted.Name = "lblAccepted"
        Me.lblAccepted.Size = New System.Drawing.Size(215, 22)
        Me.lblAccepted.TabIndex = 2
        '
        'lblRejected
        '
        Me.lblRejected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRejected.Location = New System.Drawing.Point(674, 8)
        Me.lblRejected.Name = "lblRejected"
        Me.lblRejected.Size = New System.Drawing.Size(215, 22)
        Me.lblRejected.TabIndex = 3
        '
        'lblPaid
        '
        Me.lblPaid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPaid.Location = New System.Drawing.Point(895, 8)
        Me.lblPaid.Name = "lblPaid"
        Me.lblPaid.Size = New System.Drawing.Size(215, 22)
        Me.lblPaid.TabIndex = 4
        '
        'lblRows
        '
        Me.lblRows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRows.Location = New System.Drawing.Point(1116, 8)
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(121, 22)
        Me.lblRows.TabIndex = 5
        '
        'mainPanel
        '
        Me.mainPanel.ColumnCount = 2
        Me.mainPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 74.0!))
        Me.mainPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.0!))
        Me.mainPanel.Controls.Add(Me.dgvClaims, 0, 0)
        Me.mainPanel.Controls.Add(Me.actionPanel, 1, 0)
        Me.mainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainPanel.Location = New System.Drawing.Point(8, 204)
        Me.mainPanel.Margin = New System.Windows.Forms.Padding(8)
        Me.mainPanel.Name = "mainPanel"
        Me.mainPanel.RowCount = 1
        Me.mainPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainPanel.Size = New System.Drawing.Size(1248, 549)
        Me.mainPanel.TabIndex = 2
        '
        'dgvClaims
        '
        Me.dgvClaims.AllowUserToAddRows = False
        Me.dgvClaims.AllowUserToDeleteRows = False
        Me.dgvClaims.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvClaims.BackgroundColor = System.Drawing.Color.White
        Me.dgvClaims.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvClaims.Location = New System.Drawing.Point(3, 3)
        Me.dgvClaims.MultiSelect = False
        Me.dgvClaims.Name = "dgvClaims"
        Me.dgvClaims.ReadOnly = True
        Me.dgvClaims.RowHeadersVisible = False
        Me.dgvClaims.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvClaims.Size = New System.Drawing.Size(917, 543)
        Me.dgvClaims.TabIndex = 0
        '
        'actionPanel
        '
        Me.actionPanel.BackColor = System.Drawing.Color.White
        Me.actionPanel.ColumnCount = 1
        Me.actionPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.actionPanel.Controls.Add(Me.lblActionTitle, 0, 0)
        Me.actionPanel.Controls.Add(Me.lblAuditHint, 0, 1)
        Me.actionPanel.Controls.Add(Me.actionButtons, 0, 2)
        Me.actionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionPanel.Location = New System.Drawing.Point(926, 0)
        Me.actionPanel.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.actionPanel.Name = "actionPanel"
        Me.actionPanel.Padding = New System.Windows.Forms.Padding(10)
        Me.actionPanel.RowCount = 3
        Me.actionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.actionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.actionPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.actionPanel.Size = New System.Drawing.Size(322, 549)
        Me.actionPanel.TabIndex = 1
        '
        'lblActionTitle
        '
        Me.lblActionTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActionTitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblActionTitle.Location = New System.Drawing.Point(13, 10)
        Me.lblActionTitle.Name = "lblActionTitle"
        Me.lblActionTitle.Size = New System.Drawing.Size(296, 28)
        Me.lblActionTitle.TabIndex = 0
        Me.lblActionTitle.Text = "Claim Action"
        '
        'lblAuditHint
        '
        Me.lblAuditHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAuditHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.lblAuditHint.Location = New System.Drawing.Point(13, 38)
        Me.lblAuditHint.Name = "lblAuditHint"
        Me.lblAuditHint.Size = New System.Drawing.Size(296, 72)
        Me.lblAuditHint.TabIndex = 1
        Me.lblAuditHint.Text = "Select one claim row, then choose an action. Status, amount, reason, and validatio" &
    "n are handled in the dialog."
        '
        'actionButtons
        '
        Me.actionButtons.Controls.Add(Me.btnReview)
        Me.actionButtons.Controls.Add(Me.btnSubmit)
        Me.actionButtons.Controls.Add(Me.btnAccept)
        Me.actionButtons.Controls.Add(Me.btnPartAccept)
        Me.actionButtons.Controls.Add(Me.btnReject)
        Me.actionButtons.Controls.Add(Me.btnSettle)
        Me.actionButtons.Controls.Add(Me.btnWriteOff)
        Me.actionButtons.Controls.Add(Me.btnCorrect)
        Me.actionButtons.Controls.Add(Me.btnResubmit)
        Me.actionButtons.Controls.Add(Me.btnCloseClaim)
        Me.actionButtons.Controls.Add(Me.btnReverse)
        Me.actionButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionButtons.Location = New System.Drawing.Point(13, 113)
        Me.actionButtons.Name = "actionButtons"
        Me.actionButtons.Size = New System.Drawing.Size(296, 423)
        Me.actionButtons.TabIndex = 2
        '
        'btnReview
        '
        Me.btnReview.Location = New System.Drawing.Point(4, 4)
        Me.btnReview.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReview.Name = "btnReview"
        Me.btnReview.Size = New System.Drawing.Size(132, 34)
        Me.btnReview.TabIndex = 0
        Me.btnReview.Text = "Review"
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(144, 4)
        Me.btnSubmit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(132, 34)
        Me.btnSubmit.TabIndex = 1
        Me.btnSubmit.Text = "Submit"
        '
        'btnAccept
        '
        Me.btnAccept.Location = New System.Drawing.Point(4, 46)
        Me.btnAccept.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(132, 34)
        Me.btnAccept.TabIndex = 2
        Me.btnAccept.Text = "Accept"
        '
        'btnPartAccept
        '
        Me.btnPartAccept.Location = New System.Drawing.Point(144, 46)
        Me.btnPartAccept.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPartAccept.Name = "btnPartAccept"
        Me.btnPartAccept.Size = New System.Drawing.Size(132, 34)
        Me.btnPartAccept.TabIndex = 3
        Me.btnPartAccept.Text = "Part Accept"
        '
        'btnReject
        '
        Me.btnReject.Location = New System.Drawing.Point(4, 88)
        Me.btnReject.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReject.Name = "btnReject"
        Me.btnReject.Size = New System.Drawing.Size(132, 34)
        Me.btnReject.TabIndex = 4
        Me.btnReject.Text = "Reject"
        '
        'btnSettle
        '
        Me.btnSettle.Location = New System.Drawing.Point(144, 88)
        Me.btnSettle.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSettle.Name = "btnSettle"
        Me.btnSettle.Size = New System.Drawing.Size(132, 34)
        Me.btnSettle.TabIndex = 5
        Me.btnSettle.Text = "Settle"
        '
        'btnWriteOff
        '
        Me.btnWriteOff.Location = New System.Drawing.Point(4, 130)
        Me.btnWriteOff.Margin = New System.Windows.Forms.Padding(4)
        Me.btnWriteOff.Name = "btnWriteOff"
        Me.btnWriteOff.Size = New System.Drawing.Size(132, 34)
        Me.btnWriteOff.TabIndex = 6
        Me.btnWriteOff.Text = "Write Off"
        '
        'btnCorrect
        '
        Me.btnCorrect.Location = New System.Drawing.Point(144, 130)
        Me.btnCorrect.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCorrect.Name = "btnCorrect"
        Me.btnCorrect.Size = New System.Drawing.Size(132, 34)
        Me.btnCorrect.TabIndex = 7
        Me.btnCorrect.Text = "Correct"
        '
        'btnResubmit
        '
        Me.btnResubmit.Location = New System.Drawing.Point(4, 172)
        Me.btnResubmit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnResubmit.Name = "btnResubmit"
        Me.btnResubmit.Size = New System.Drawing.Size(132, 34)
        Me.btnResubmit.TabIndex = 8
        Me.btnResubmit.Text = "Resubmit"
        '
        'btnCloseClaim
        '
        Me.btnCloseClaim.Location = New System.Drawing.Point(144, 172)
        Me.btnCloseClaim.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCloseClaim.Name = "btnCloseClaim"
        Me.btnCloseClaim.Size = New System.Drawing.Size(132, 34)
        Me.btnCloseClaim.TabIndex = 9
        Me.btnCloseClaim.Text = "Close"
        '
        'btnReverse
        '
        Me.btnReverse.Location = New System.Drawing.Point(4, 214)
        Me.btnReverse.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReverse.Name = "btnReverse"
        Me.btnReverse.Size = New System.Drawing.Size(132, 34)
        Me.btnReverse.TabIndex = 10
        Me.btnReverse.Text = "Reverse Last"
        '
        'frm_insurance_claim_workbench
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 761)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1080, 680)
        Me.Name = "frm_insurance_claim_workbench"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Insurance Claim Workbench"
        Me.rootLayout.ResumeLayout(False)
        Me.filterPanel.ResumeLayout(False)
        Me.filterPanel.PerformLayout()
        Me.buttonPanel.ResumeLayout(False)
        Me.summaryPanel.ResumeLayout(False)
        Me.mainPanel.ResumeLayout(False)
        CType(Me.dgvClaims, System.ComponentModel.ISupportInitialize).EndInit()
        Me.actionPanel.ResumeLayout(False)
        Me.actionButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents filterPanel As TableLayoutPanel
    Friend WithEvents lblCompany As Label
    Friend WithEvents cmbCompany As ComboBox
    Friend WithEvents lblBranch As Label
    Friend WithEvents txtBranch As TextBox
    Friend WithEvents lblPatient As Label
    Friend WithEvents txtPatient As TextBox
    Friend WithEvents lblInvoice As Label
    Friend WithEvents txtInvoice As TextBox
    Friend WithEvents lblStatus As Label
    Friend WithEvents cmbStatus As ComboBox
    Friend WithEvents lblView As Label
    Friend WithEvents cmbViewMode As ComboBox
    Friend WithEvents lblDateFrom As Label
    Friend WithEvents dtDateFrom As DateTimePicker
    Friend WithEvents lblDateTo As Label
    Friend WithEvents dtDateTo As DateTimePicker
    Friend WithEvents lblDueFrom As Label
    Friend WithEvents dtDueFrom As DateTimePicker
    Friend WithEvents lblDueTo As Label
    Friend WithEvents dtDueTo As DateTimePicker
    Friend WithEvents buttonPanel As FlowLayoutPanel
    Friend WithEvents btnRefresh As Button
    Friend WithEvents btnReset As Button
    Friend WithEvents btnPrint As Button
    Friend WithEvents summaryPanel As TableLayoutPanel
    Friend WithEvents lblOpenBalance As Label
    Friend WithEvents lblSubmitted As Label
    Friend WithEvents lblAccepted As Label
    Friend WithEvents lblRejected As Label
    Friend WithEvents lblPaid As Label
    Friend WithEvents lblRows As Label
    Friend WithEvents mainPanel As TableLayoutPanel
    Friend WithEvents dgvClaims As DataGridView
    Friend WithEvents actionPanel As TableLayoutPanel
    Friend WithEvents lblActionTitle As Label
    Friend WithEvents lblAuditHint As Label
    Friend WithEvents actionButtons As FlowLayoutPanel
    Friend WithEvents btnReview As Button
    Friend WithEvents btnSubmit As Button
    Friend WithEvents btnAccept As Button
    Friend WithEvents btnPartAccept As Button
    Friend WithEvents btnReject As Button
    Friend WithEvents btnSettle As Button
    Friend WithEvents btnWriteOff As Button
    Friend WithEvents btnCorrect As Button
    Friend WithEvents btnResubmit As Button
    Friend WithEvents btnCloseClaim As Button
    Friend WithEvents btnReverse As Button
End Class
