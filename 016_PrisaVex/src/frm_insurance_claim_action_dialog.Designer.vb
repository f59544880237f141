<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_insurance_claim_action_dialog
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.infoLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblClaimInfoCaption = New System.Windows.Forms.Label()
        Me.lblClaimInfo = New System.Windows.Forms.Label()
        Me.lblCurrentStatusCaption = New System.Windows.Forms.Label()
        Me.lblCurrentStatusValue = New System.Windows.Forms.Label()
        Me.lblBalanceCaption = New System.Windows.Forms.Label()
        Me.lblBalanceValue = New System.Windows.Forms.Label()
        Me.lblTargetStatus = New System.Windows.Forms.Label()
        Me.cmbTargetStatus = New System.Windows.Forms.ComboBox()
        Me.lblStatusInfo = New System.Windows.Forms.Label()
        Me.lblAmount = New System.Windows.Forms.Label()
        Me.numActionAmount = New System.Windows.Forms.NumericUpDown()
        Me.lblSettlementAccount = New System.Windows.Forms.Label()
        Me.settlementAccountLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txtSettlementAccount = New System.Windows.Forms.TextBox()
        Me.btnChooseSettlementAccount = New System.Windows.Forms.Button()
        Me.lblReason = New System.Windows.Forms.Label()
        Me.lblReasonRequired = New System.Windows.Forms.Label()
        Me.txtReason = New System.Windows.Forms.TextBox()
        Me.buttonPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.rootLayout.SuspendLayout()
        Me.infoLayout.SuspendLayout()
        CType(Me.numActionAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.settlementAccountLayout.SuspendLayout()
        Me.buttonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.ColumnCount = 2
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 136.0!))
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.lblTitle, 0, 0)
        Me.rootLayout.Controls.Add(Me.infoLayout, 0, 1)
        Me.rootLayout.Controls.Add(Me.lblTargetStatus, 0, 2)
        Me.rootLayout.Controls.Add(Me.cmbTargetStatus, 1, 2)
        Me.rootLayout.Controls.Add(Me.lblStatusInfo, 1, 3)
        Me.rootLayout.Controls.Add(Me.lblAmount, 0, 4)
        Me.rootLayout.Controls.Add(Me.numActionAmount, 1, 4)
        Me.rootLayout.Controls.Add(Me.lblSettlementAccount, 0, 5)
        Me.rootLayout.Controls.Add(Me.settlementAccountLayout, 1, 5)
        Me.rootLayout.Controls.Add(Me.lblReason, 0, 6)
        Me.rootLayout.Controls.Add(Me.lblReasonRequired, 1, 6)
        Me.rootLayout.Controls.Add(Me.txtReason, 0, 7)
        Me.rootLayout.Controls.Add(Me.buttonPanel, 0, 8)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(14)
        Me.rootLayout.RowCount = 9
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.rootLayout.Size = New System.Drawing.Size(584, 475)
        Me.rootLayout.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.rootLayout.SetColumnSpan(Me.lblTitle, 2)
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(17, 14)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(550, 38)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Apply Claim Action"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'infoLayout
        '
        Me.infoLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.infoLayout.ColumnCount = 2
        Me.rootLayout.SetColumnSpan(Me.infoLayout, 2)
        Me.infoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.infoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.infoLayout.Controls.Add(Me.lblClaimInfoCaption, 0, 0)
        Me.infoLayout.Controls.Add(Me.lblClaimInfo, 1, 0)
        Me.infoLayout.Controls.Add(Me.lblCurrentStatusCaption, 0, 1)
        Me.infoLayout.Controls.Add(Me.lblCurrentStatusValue, 1, 1)
        Me.infoLayout.Controls.Add(Me.lblBalanceCaption, 0, 2)
        Me.infoLayout.Controls.Add(Me.lblBalanceValue, 1, 2)
        Me.infoLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.infoLayout.Location = New System.Drawing.Point(17, 55)
        Me.infoLayout.Name = "infoLayout"
        Me.infoLayout.Padding = New System.Windows.Forms.Padding(8)
        Me.infoLayout.RowCount = 3
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.infoLayout.Size = New System.Drawing.Size(550, 86)
        Me.infoLayout.TabIndex = 1
        '
        'lblClaimInfoCaption
        '
        Me.lblClaimInfoCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblClaimInfoCaption.Text = "Selected row"
        Me.lblClaimInfoCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblClaimInfo
        '
        Me.lblClaimInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblClaimInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCurrentStatusCaption
        '
        Me.lblCurrentStatusCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrentStatusCaption.Text = "Current status"
        Me.lblCurrentStatusCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCurrentStatusValue
        '
        Me.lblCurrentStatusValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrentStatusValue.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblCurrentStatusValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBalanceCaption
        '
        Me.lblBalanceCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBalanceCaption.Text = "Open balance"
        Me.lblBalanceCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBalanceValue
        '
        Me.lblBalanceValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBalanceValue.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblBalanceValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTargetStatus
        '
        Me.lblTargetStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTargetStatus.Location = New System.Drawing.Point(17, 144)
        Me.lblTargetStatus.Name = "lblTargetStatus"
        Me.lblTargetStatus.Size = New System.Drawing.Size(130, 34)
        Me.lblTargetStatus.TabIndex = 2
        Me.lblTargetStatus.Text = "Target status"
        Me.lblTargetStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbTargetStatus
        '
        Me.cmbTargetStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbTargetStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTargetStatus.FormattingEnabled = True
        Me.cmbTargetStatus.Location = New System.Drawing.Point(153, 147)
        Me.cmbTargetStatus.Name = "cmbTargetStatus"
        Me.cmbTargetStatus.Size = New System.Drawing.Size(414, 24)
        Me.cmbTargetStatus.TabIndex = 3
        '
        'lblStatusInfo
        '
        Me.lblStatusInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblStatusInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatusInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblStatusInfo.Location = New System.Drawing.Point(153, 178)
        Me.lblStatusInfo.Name = "lblStatusInfo"
        Me.lblStatusInfo.Padding = New System.Windows.Forms.Padding(8)
        Me.lblStatusInfo.Size = New System.Drawing.Size(414, 70)
        Me.lblStatusInfo.TabIndex = 4
        '
        'lblAmount
        '
        Me.lblAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAmount.Location = New System.Drawing.Point(17, 248)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(130, 34)
        Me.lblAmount.TabIndex = 5
        Me.lblAmount.Text = "Action amount"
        Me.lblAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numActionAmount
        '
        Me.numActionAmount.DecimalPlaces = 3
        Me.numActionAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.numActionAmount.Location = New System.Drawing.Point(153, 251)
        Me.numActionAmount.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.numActionAmount.Name = "numActionAmount"
        Me.numActionAmount.Size = New System.Drawing.Size(414, 24)
        Me.numActionAmount.TabIndex = 6
        Me.numActionAmount.ThousandsSeparator = True
        '
        'lblSettlementAccount
        '
        Me.lblSettlementAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSettlementAccount.Location = New System.Drawing.Point(17, 282)
        Me.lblSettlementAccount.Name = "lblSettlementAccount"
        Me.lblSettlementAccount.Size = New System.Drawing.Size(130, 34)
        Me.lblSettlementAccount.TabIndex = 7
        Me.lblSettlementAccount.Text = "Settlement account"
        Me.lblSettlementAccount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSettlementAccount.Visible = False
        '
        'settlementAccountLayout
        '
        Me.settlementAccountLayout.ColumnCount = 2
        Me.settlementAccountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.settlementAccountLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.settlementAccountLayout.Controls.Add(Me.txtSettlementAccount, 0, 0)
        Me.settlementAccountLayout.Controls.Add(Me.btnChooseSettlementAccount, 1, 0)
        Me.settlementAccountLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.settlementAccountLayout.Location = New System.Drawing.Point(153, 285)
        Me.settlementAccountLayout.Margin = New System.Windows.Forms.Padding(3)
        Me.settlementAccountLayout.Name = "settlementAccountLayout"
        Me.settlementAccountLayout.RowCount = 1
        Me.settlementAccountLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.settlementAccountLayout.Size = New System.Drawing.Size(414, 28)
        Me.settlementAccountLayout.TabIndex = 8
        Me.settlementAccountLayout.Visible = False
        '
        'txtSettlementAccount
        '
        Me.txtSettlementAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSettlementAccount.Location = New System.Drawing.Point(0, 2)
        Me.txtSettlementAccount.Margin = New System.Windows.Forms.Padding(0, 2, 4, 0)
        Me.txtSettlementAccount.Name = "txtSettlementAccount"
        Me.txtSettlementAccount.ReadOnly = True
        Me.txtSettlementAccount.Size = New System.Drawing.Size(368, 24)
        Me.txtSettlementAccount.TabIndex = 0
        Me.txtSettlementAccount.TabStop = False
        '
        'btnChooseSettlementAccount
        '
        Me.btnChooseSettlementAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnChooseSettlementAccount.Location = New System.Drawing.Point(375, 1)
        Me.btnChooseSettlementAccount.Margin = New System.Windows.Forms.Padding(3, 1, 0, 0)
        Me.btnChooseSettlementAccount.Name = "btnChooseSettlementAccount"
        Me.btnChooseSettlementAccount.Size = New System.Drawing.Size(39, 27)
        Me.btnChooseSettlementAccount.TabIndex = 1
        Me.btnChooseSettlementAccount.Text = "..."
        Me.btnChooseSettlementAccount.UseVisualStyleBackColor = True
        '
        'lblReason
        '
        Me.lblReason.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblReason.Location = New System.Drawing.Point(17, 316)
        Me.lblReason.Name = "lblReason"
        Me.lblReason.Size = New System.Drawing.Size(130, 24)
        Me.lblReason.TabIndex = 9
        Me.lblReason.Text = "Reason / reference"
        Me.lblReason.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReasonRequired
        '
        Me.lblReasonRequired.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblReasonRequired.ForeColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.lblReasonRequired.Location = New System.Drawing.Point(153, 316)
        Me.lblReasonRequired.Name = "lblReasonRequired"
        Me.lblReasonRequired.Size = New System.Drawing.Size(414, 24)
        Me.lblReasonRequired.TabIndex = 10
        Me.lblReasonRequired.Text = "Required for this status"
        Me.lblReasonRequired.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtReason
        '
        Me.rootLayout.SetColumnSpan(Me.txtReason, 2)
        Me.txtReason.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtReason.Location = New System.Drawing.Point(17, 343)
        Me.txtReason.Multiline = True
        Me.txtReason.Name = "txtReason"
        Me.txtReason.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReason.Size = New System.Drawing.Size(550, 71)
        Me.txtReason.TabIndex = 11
        '
        'buttonPanel
        '
        Me.rootLayout.SetColumnSpan(Me.buttonPanel, 2)
        Me.buttonPanel.Controls.Add(Me.btnCancel)
        Me.buttonPanel.Controls.Add(Me.btnApply)
        Me.buttonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.buttonPanel.Location = New System.Drawing.Point(17, 420)
        Me.buttonPanel.Name = "buttonPanel"
        Me.buttonPanel.Size = New System.Drawing.Size(550, 38)
        Me.buttonPanel.TabIndex = 12
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(452, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 32)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(351, 3)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(95, 32)
        Me.btnApply.TabIndex = 0
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'frm_insurance_claim_action_dialog
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(584, 475)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_insurance_claim_action_dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Claim Action"
        Me.rootLayout.ResumeLayout(False)
        Me.rootLayout.PerformLayout()
        Me.infoLayout.ResumeLayout(False)
        CType(Me.numActionAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.settlementAccountLayout.ResumeLayout(False)
        Me.settlementAccountLayout.PerformLayout()
        Me.buttonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As TableLayoutPanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents infoLayout As TableLayoutPanel
    Friend WithEvents lblClaimInfoCaption As Label
    Friend WithEvents lblClaimInfo As Label
    Friend WithEvents lblCurrentStatusCaption As Label
    Friend WithEvents lblCurrentStatusValue As Label
    Friend WithEvents lblBalanceCaption As Label
    Friend WithEvents lblBalanceValue As Label
    Friend WithEvents lblTargetStatus As Label
    Friend WithEvents cmbTargetStatus As ComboBox
    Friend WithEvents lblStatusInfo As Label
    Friend WithEvents lblAmount As Label
    Friend WithEvents numActionAmount As NumericUpDown
    Friend WithEvents lblSettlementAccount As Label
    Friend WithEvents settlementAccountLayout As TableLayoutPanel
    Friend WithEvents txtSettlementAccount As TextBox
    Friend WithEvents btnChooseSettlementAccount As Button
    Friend WithEvents lblReason As Label
    Friend WithEvents lblReasonRequired As Label
    Friend WithEvents txtReason As TextBox
    Friend WithEvents buttonPanel As FlowLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnApply As Button
End Class
