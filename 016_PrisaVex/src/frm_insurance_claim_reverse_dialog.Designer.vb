<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_insurance_claim_reverse_dialog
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
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.infoLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblClaimCaption = New System.Windows.Forms.Label()
        Me.lblClaimInfo = New System.Windows.Forms.Label()
        Me.lblActionCaption = New System.Windows.Forms.Label()
        Me.lblActionValue = New System.Windows.Forms.Label()
        Me.lblAmountCaption = New System.Windows.Forms.Label()
        Me.lblAmountValue = New System.Windows.Forms.Label()
        Me.lblUserCaption = New System.Windows.Forms.Label()
        Me.lblUserValue = New System.Windows.Forms.Label()
        Me.lblDateCaption = New System.Windows.Forms.Label()
        Me.lblDateValue = New System.Windows.Forms.Label()
        Me.lblPreviousReasonCaption = New System.Windows.Forms.Label()
        Me.lblPreviousReasonValue = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblReason = New System.Windows.Forms.Label()
        Me.txtReason = New System.Windows.Forms.TextBox()
        Me.buttonPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnReverse = New System.Windows.Forms.Button()
        Me.rootLayout.SuspendLayout()
        Me.infoLayout.SuspendLayout()
        Me.buttonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.lblTitle, 0, 0)
        Me.rootLayout.Controls.Add(Me.infoLayout, 0, 1)
        Me.rootLayout.Controls.Add(Me.lblWarning, 0, 2)
        Me.rootLayout.Controls.Add(Me.lblReason, 0, 3)
        Me.rootLayout.Controls.Add(Me.txtReason, 0, 4)
        Me.rootLayout.Controls.Add(Me.buttonPanel, 0, 5)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(14)
        Me.rootLayout.RowCount = 6
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 178.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.rootLayout.Size = New System.Drawing.Size(610, 452)
        Me.rootLayout.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(17, 14)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(576, 40)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Reverse Last Claim Action"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'infoLayout
        '
        Me.infoLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.infoLayout.ColumnCount = 2
        Me.infoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 132.0!))
        Me.infoLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.infoLayout.Controls.Add(Me.lblClaimCaption, 0, 0)
        Me.infoLayout.Controls.Add(Me.lblClaimInfo, 1, 0)
        Me.infoLayout.Controls.Add(Me.lblActionCaption, 0, 1)
        Me.infoLayout.Controls.Add(Me.lblActionValue, 1, 1)
        Me.infoLayout.Controls.Add(Me.lblAmountCaption, 0, 2)
        Me.infoLayout.Controls.Add(Me.lblAmountValue, 1, 2)
        Me.infoLayout.Controls.Add(Me.lblUserCaption, 0, 3)
        Me.infoLayout.Controls.Add(Me.lblUserValue, 1, 3)
        Me.infoLayout.Controls.Add(Me.lblDateCaption, 0, 4)
        Me.infoLayout.Controls.Add(Me.lblDateValue, 1, 4)
        Me.infoLayout.Controls.Add(Me.lblPreviousReasonCaption, 0, 5)
        Me.infoLayout.Controls.Add(Me.lblPreviousReasonValue, 1, 5)
        Me.infoLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.infoLayout.Location = New System.Drawing.Point(17, 57)
        Me.infoLayout.Name = "infoLayout"
        Me.infoLayout.Padding = New System.Windows.Forms.Padding(8)
        Me.infoLayout.RowCount = 6
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.7!))
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.7!))
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.7!))
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.7!))
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.7!))
        Me.infoLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.5!))
        Me.infoLayout.Size = New System.Drawing.Size(576, 172)
        Me.infoLayout.TabIndex = 1
        '
        'lblClaimCaption
        '
        Me.lblClaimCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblClaimCaption.Text = "Selected row"
        Me.lblClaimCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblClaimInfo
        '
        Me.lblClaimInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblClaimInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActionCaption
        '
        Me.lblActionCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActionCaption.Text = "Last action"
        Me.lblActionCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActionValue
        '
        Me.lblActionValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActionValue.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblActionValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAmountCaption
        '
        Me.lblAmountCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAmountCaption.Text = "Amount"
        Me.lblAmountCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAmountValue
        '
        Me.lblAmountValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAmountValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserCaption
        '
        Me.lblUserCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUserCaption.Text = "User"
        Me.lblUserCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserValue
        '
        Me.lblUserValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUserValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDateCaption
        '
        Me.lblDateCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDateCaption.Text = "Date"
        Me.lblDateCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDateValue
        '
        Me.lblDateValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDateValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPreviousReasonCaption
        '
        Me.lblPreviousReasonCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviousReasonCaption.Text = "Previous reason"
        Me.lblPreviousReasonCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPreviousReasonValue
        '
        Me.lblPreviousReasonValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPreviousReasonValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.lblWarning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(126, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(17, 232)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Padding = New System.Windows.Forms.Padding(8)
        Me.lblWarning.Size = New System.Drawing.Size(576, 52)
        Me.lblWarning.TabIndex = 2
        Me.lblWarning.Text = "This restores the selected row to the previous claim status and writes a linked re" &
    "versal log. It does not post or reverse accounting entries."
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReason
        '
        Me.lblReason.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblReason.Location = New System.Drawing.Point(17, 284)
        Me.lblReason.Name = "lblReason"
        Me.lblReason.Size = New System.Drawing.Size(576, 26)
        Me.lblReason.TabIndex = 3
        Me.lblReason.Text = "Reversal reason"
        Me.lblReason.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtReason
        '
        Me.txtReason.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtReason.Location = New System.Drawing.Point(17, 313)
        Me.txtReason.Multiline = True
        Me.txtReason.Name = "txtReason"
        Me.txtReason.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReason.Size = New System.Drawing.Size(576, 74)
        Me.txtReason.TabIndex = 4
        '
        'buttonPanel
        '
        Me.buttonPanel.Controls.Add(Me.btnCancel)
        Me.buttonPanel.Controls.Add(Me.btnReverse)
        Me.buttonPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.buttonPanel.Location = New System.Drawing.Point(17, 393)
        Me.buttonPanel.Name = "buttonPanel"
        Me.buttonPanel.Size = New System.Drawing.Size(576, 42)
        Me.buttonPanel.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(478, 4)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 32)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnReverse
        '
        Me.btnReverse.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(24, Byte), Integer))
        Me.btnReverse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReverse.ForeColor = System.Drawing.Color.White
        Me.btnReverse.Location = New System.Drawing.Point(356, 4)
        Me.btnReverse.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReverse.Name = "btnReverse"
        Me.btnReverse.Size = New System.Drawing.Size(114, 32)
        Me.btnReverse.TabIndex = 0
        Me.btnReverse.Text = "Reverse"
        Me.btnReverse.UseVisualStyleBackColor = False
        '
        'frm_insurance_claim_reverse_dialog
        '
        Me.AcceptButton = Me.btnReverse
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(610, 452)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_insurance_claim_reverse_dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reverse Claim Action"
        Me.rootLayout.ResumeLayout(False)
        Me.rootLayout.PerformLayout()
        Me.infoLayout.ResumeLayout(False)
        Me.buttonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents infoLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblClaimCaption As System.Windows.Forms.Label
    Friend WithEvents lblClaimInfo As System.Windows.Forms.Label
    Friend WithEvents lblActionCaption As System.Windows.Forms.Label
    Friend WithEvents lblActionValue As System.Windows.Forms.Label
    Friend WithEvents lblAmountCaption As System.Windows.Forms.Label
    Friend WithEvents lblAmountValue As System.Windows.Forms.Label
    Friend WithEvents lblUserCaption As System.Windows.Forms.Label
    Friend WithEvents lblUserValue As System.Windows.Forms.Label
    Friend WithEvents lblDateCaption As System.Windows.Forms.Label
    Friend WithEvents lblDateValue As System.Windows.Forms.Label
    Friend WithEvents lblPreviousReasonCaption As System.Windows.Forms.Label
    Friend WithEvents lblPreviousReasonValue As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblReason As System.Windows.Forms.Label
    Friend WithEvents txtReason As System.Windows.Forms.TextBox
    Friend WithEvents buttonPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReverse As System.Windows.Forms.Button

End Class
