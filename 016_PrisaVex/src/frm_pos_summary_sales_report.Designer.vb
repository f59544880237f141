<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pos_summary_sales_report
    Inherits MyFrmStyle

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
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rd_small = New System.Windows.Forms.RadioButton()
        Me.rd_a4 = New System.Windows.Forms.RadioButton()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkSectionCreditPendingDetails = New System.Windows.Forms.CheckBox()
        Me.chkSectionExpenseDetails = New System.Windows.Forms.CheckBox()
        Me.chkSectionPromotionDetails = New System.Windows.Forms.CheckBox()
        Me.chkSectionInsuranceDetails = New System.Windows.Forms.CheckBox()
        Me.chkSectionCreditCollectionDetails = New System.Windows.Forms.CheckBox()
        Me.chkSectionCashMovementDetails = New System.Windows.Forms.CheckBox()
        Me.chkSectionSalesDetails = New System.Windows.Forms.CheckBox()
        Me.chkSectionPaymentDetails = New System.Windows.Forms.CheckBox()
        Me.chkSectionPaymentSummary = New System.Windows.Forms.CheckBox()
        Me.chkSectionCreditPending = New System.Windows.Forms.CheckBox()
        Me.chkSectionExpenses = New System.Windows.Forms.CheckBox()
        Me.chkSectionPromotions = New System.Windows.Forms.CheckBox()
        Me.chkSectionInsurance = New System.Windows.Forms.CheckBox()
        Me.chkSectionCreditCollections = New System.Windows.Forms.CheckBox()
        Me.chkSectionCashMovements = New System.Windows.Forms.CheckBox()
        Me.chkSectionOverview = New System.Windows.Forms.CheckBox()
        Me.chkSectionGroups = New System.Windows.Forms.CheckBox()
        Me.chkSectionItems = New System.Windows.Forms.CheckBox()
        Me.chkSectionSummary = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(612, 476)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(125, 35)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Preview / Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(16, 476)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(125, 35)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Location = New System.Drawing.Point(107, 47)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(123, 24)
        Me.MaskedTextBox2.TabIndex = 37
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Location = New System.Drawing.Point(107, 17)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(123, 24)
        Me.MaskedTextBox1.TabIndex = 36
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "From Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "To Date"
        '
        'rd_small
        '
        Me.rd_small.AutoSize = True
        Me.rd_small.Checked = True
        Me.rd_small.Location = New System.Drawing.Point(107, 111)
        Me.rd_small.Name = "rd_small"
        Me.rd_small.Size = New System.Drawing.Size(63, 17)
        Me.rd_small.TabIndex = 38
        Me.rd_small.TabStop = True
        Me.rd_small.Text = "Thermal"
        Me.rd_small.UseVisualStyleBackColor = True
        '
        'rd_a4
        '
        Me.rd_a4.AutoSize = True
        Me.rd_a4.Location = New System.Drawing.Point(224, 111)
        Me.rd_a4.Name = "rd_a4"
        Me.rd_a4.Size = New System.Drawing.Size(38, 17)
        Me.rd_a4.TabIndex = 38
        Me.rd_a4.Text = "A4"
        Me.rd_a4.UseVisualStyleBackColor = True
        '
        'cmb_branch
        '
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(107, 77)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(193, 21)
        Me.cmb_branch.TabIndex = 75
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "Branch"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkSectionCreditPendingDetails)
        Me.GroupBox1.Controls.Add(Me.chkSectionExpenseDetails)
        Me.GroupBox1.Controls.Add(Me.chkSectionPromotionDetails)
        Me.GroupBox1.Controls.Add(Me.chkSectionInsuranceDetails)
        Me.GroupBox1.Controls.Add(Me.chkSectionCreditCollectionDetails)
        Me.GroupBox1.Controls.Add(Me.chkSectionCashMovementDetails)
        Me.GroupBox1.Controls.Add(Me.chkSectionSalesDetails)
        Me.GroupBox1.Controls.Add(Me.chkSectionPaymentDetails)
        Me.GroupBox1.Controls.Add(Me.chkSectionPaymentSummary)
        Me.GroupBox1.Controls.Add(Me.chkSectionCreditPending)
        Me.GroupBox1.Controls.Add(Me.chkSectionExpenses)
        Me.GroupBox1.Controls.Add(Me.chkSectionPromotions)
        Me.GroupBox1.Controls.Add(Me.chkSectionInsurance)
        Me.GroupBox1.Controls.Add(Me.chkSectionCreditCollections)
        Me.GroupBox1.Controls.Add(Me.chkSectionCashMovements)
        Me.GroupBox1.Controls.Add(Me.chkSectionOverview)
        Me.GroupBox1.Controls.Add(Me.chkSectionGroups)
        Me.GroupBox1.Controls.Add(Me.chkSectionItems)
        Me.GroupBox1.Controls.Add(Me.chkSectionSummary)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmb_branch)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.rd_a4)
        Me.GroupBox1.Controls.Add(Me.rd_small)
        Me.GroupBox1.Controls.Add(Me.MaskedTextBox2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.MaskedTextBox1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(736, 430)
        Me.GroupBox1.TabIndex = 76
        Me.GroupBox1.TabStop = False
        '
        'chkSectionCreditPendingDetails
        '
        Me.chkSectionCreditPendingDetails.AutoSize = True
        Me.chkSectionCreditPendingDetails.Checked = True
        Me.chkSectionCreditPendingDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionCreditPendingDetails.Location = New System.Drawing.Point(499, 281)
        Me.chkSectionCreditPendingDetails.Name = "chkSectionCreditPendingDetails"
        Me.chkSectionCreditPendingDetails.Size = New System.Drawing.Size(130, 17)
        Me.chkSectionCreditPendingDetails.TabIndex = 97
        Me.chkSectionCreditPendingDetails.Text = "Credit Pending Details"
        Me.chkSectionCreditPendingDetails.UseVisualStyleBackColor = True
        '
        'chkSectionExpenseDetails
        '
        Me.chkSectionExpenseDetails.AutoSize = True
        Me.chkSectionExpenseDetails.Checked = True
        Me.chkSectionExpenseDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionExpenseDetails.Location = New System.Drawing.Point(295, 281)
        Me.chkSectionExpenseDetails.Name = "chkSectionExpenseDetails"
        Me.chkSectionExpenseDetails.Size = New System.Drawing.Size(102, 17)
        Me.chkSectionExpenseDetails.TabIndex = 96
        Me.chkSectionExpenseDetails.Text = "Expense Details"
        Me.chkSectionExpenseDetails.UseVisualStyleBackColor = True
        '
        'chkSectionPromotionDetails
        '
        Me.chkSectionPromotionDetails.AutoSize = True
        Me.chkSectionPromotionDetails.Checked = True
        Me.chkSectionPromotionDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionPromotionDetails.Location = New System.Drawing.Point(499, 254)
        Me.chkSectionPromotionDetails.Name = "chkSectionPromotionDetails"
        Me.chkSectionPromotionDetails.Size = New System.Drawing.Size(108, 17)
        Me.chkSectionPromotionDetails.TabIndex = 95
        Me.chkSectionPromotionDetails.Text = "Promotion Details"
        Me.chkSectionPromotionDetails.UseVisualStyleBackColor = True
        '
        'chkSectionInsuranceDetails
        '
        Me.chkSectionInsuranceDetails.AutoSize = True
        Me.chkSectionInsuranceDetails.Checked = True
        Me.chkSectionInsuranceDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionInsuranceDetails.Location = New System.Drawing.Point(499, 227)
        Me.chkSectionInsuranceDetails.Name = "chkSectionInsuranceDetails"
        Me.chkSectionInsuranceDetails.Size = New System.Drawing.Size(108, 17)
        Me.chkSectionInsuranceDetails.TabIndex = 94
        Me.chkSectionInsuranceDetails.Text = "Insurance Details"
        Me.chkSectionInsuranceDetails.UseVisualStyleBackColor = True
        '
        'chkSectionCreditCollectionDetails
        '
        Me.chkSectionCreditCollectionDetails.AutoSize = True
        Me.chkSectionCreditCollectionDetails.Checked = True
        Me.chkSectionCreditCollectionDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionCreditCollectionDetails.Location = New System.Drawing.Point(499, 200)
        Me.chkSectionCreditCollectionDetails.Name = "chkSectionCreditCollectionDetails"
        Me.chkSectionCreditCollectionDetails.Size = New System.Drawing.Size(137, 17)
        Me.chkSectionCreditCollectionDetails.TabIndex = 93
        Me.chkSectionCreditCollectionDetails.Text = "Credit Collection Details"
        Me.chkSectionCreditCollectionDetails.UseVisualStyleBackColor = True
        '
        'chkSectionCashMovementDetails
        '
        Me.chkSectionCashMovementDetails.AutoSize = True
        Me.chkSectionCashMovementDetails.Checked = True
        Me.chkSectionCashMovementDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionCashMovementDetails.Location = New System.Drawing.Point(499, 173)
        Me.chkSectionCashMovementDetails.Name = "chkSectionCashMovementDetails"
        Me.chkSectionCashMovementDetails.Size = New System.Drawing.Size(138, 17)
        Me.chkSectionCashMovementDetails.TabIndex = 92
        Me.chkSectionCashMovementDetails.Text = "Cash Movement Details"
        Me.chkSectionCashMovementDetails.UseVisualStyleBackColor = True
        '
        'chkSectionSalesDetails
        '
        Me.chkSectionSalesDetails.AutoSize = True
        Me.chkSectionSalesDetails.Checked = True
        Me.chkSectionSalesDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionSalesDetails.Location = New System.Drawing.Point(499, 146)
        Me.chkSectionSalesDetails.Name = "chkSectionSalesDetails"
        Me.chkSectionSalesDetails.Size = New System.Drawing.Size(87, 17)
        Me.chkSectionSalesDetails.TabIndex = 91
        Me.chkSectionSalesDetails.Text = "Sales Details"
        Me.chkSectionSalesDetails.UseVisualStyleBackColor = True
        '
        'chkSectionPaymentDetails
        '
        Me.chkSectionPaymentDetails.AutoSize = True
        Me.chkSectionPaymentDetails.Checked = True
        Me.chkSectionPaymentDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionPaymentDetails.Location = New System.Drawing.Point(295, 173)
        Me.chkSectionPaymentDetails.Name = "chkSectionPaymentDetails"
        Me.chkSectionPaymentDetails.Size = New System.Drawing.Size(102, 17)
        Me.chkSectionPaymentDetails.TabIndex = 90
        Me.chkSectionPaymentDetails.Text = "Payment Details"
        Me.chkSectionPaymentDetails.UseVisualStyleBackColor = True
        '
        'chkSectionPaymentSummary
        '
        Me.chkSectionPaymentSummary.AutoSize = True
        Me.chkSectionPaymentSummary.Checked = True
        Me.chkSectionPaymentSummary.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionPaymentSummary.Location = New System.Drawing.Point(295, 146)
        Me.chkSectionPaymentSummary.Name = "chkSectionPaymentSummary"
        Me.chkSectionPaymentSummary.Size = New System.Drawing.Size(113, 17)
        Me.chkSectionPaymentSummary.TabIndex = 89
        Me.chkSectionPaymentSummary.Text = "Payment Summary"
        Me.chkSectionPaymentSummary.UseVisualStyleBackColor = True
        '
        'chkSectionCreditPending
        '
        Me.chkSectionCreditPending.AutoSize = True
        Me.chkSectionCreditPending.Checked = True
        Me.chkSectionCreditPending.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionCreditPending.Location = New System.Drawing.Point(295, 254)
        Me.chkSectionCreditPending.Name = "chkSectionCreditPending"
        Me.chkSectionCreditPending.Size = New System.Drawing.Size(141, 17)
        Me.chkSectionCreditPending.TabIndex = 87
        Me.chkSectionCreditPending.Text = "Credit Pending Summary"
        Me.chkSectionCreditPending.UseVisualStyleBackColor = True
        '
        'chkSectionExpenses
        '
        Me.chkSectionExpenses.AutoSize = True
        Me.chkSectionExpenses.Checked = True
        Me.chkSectionExpenses.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionExpenses.Location = New System.Drawing.Point(107, 281)
        Me.chkSectionExpenses.Name = "chkSectionExpenses"
        Me.chkSectionExpenses.Size = New System.Drawing.Size(113, 17)
        Me.chkSectionExpenses.TabIndex = 86
        Me.chkSectionExpenses.Text = "Expense Summary"
        Me.chkSectionExpenses.UseVisualStyleBackColor = True
        '
        'chkSectionPromotions
        '
        Me.chkSectionPromotions.AutoSize = True
        Me.chkSectionPromotions.Checked = True
        Me.chkSectionPromotions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionPromotions.Location = New System.Drawing.Point(295, 227)
        Me.chkSectionPromotions.Name = "chkSectionPromotions"
        Me.chkSectionPromotions.Size = New System.Drawing.Size(119, 17)
        Me.chkSectionPromotions.TabIndex = 85
        Me.chkSectionPromotions.Text = "Promotion Summary"
        Me.chkSectionPromotions.UseVisualStyleBackColor = True
        '
        'chkSectionInsurance
        '
        Me.chkSectionInsurance.AutoSize = True
        Me.chkSectionInsurance.Checked = True
        Me.chkSectionInsurance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionInsurance.Location = New System.Drawing.Point(295, 200)
        Me.chkSectionInsurance.Name = "chkSectionInsurance"
        Me.chkSectionInsurance.Size = New System.Drawing.Size(119, 17)
        Me.chkSectionInsurance.TabIndex = 84
        Me.chkSectionInsurance.Text = "Insurance Summary"
        Me.chkSectionInsurance.UseVisualStyleBackColor = True
        '
        'chkSectionCreditCollections
        '
        Me.chkSectionCreditCollections.AutoSize = True
        Me.chkSectionCreditCollections.Checked = True
        Me.chkSectionCreditCollections.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionCreditCollections.Location = New System.Drawing.Point(107, 254)
        Me.chkSectionCreditCollections.Name = "chkSectionCreditCollections"
        Me.chkSectionCreditCollections.Size = New System.Drawing.Size(148, 17)
        Me.chkSectionCreditCollections.TabIndex = 83
        Me.chkSectionCreditCollections.Text = "Credit Collection Summary"
        Me.chkSectionCreditCollections.UseVisualStyleBackColor = True
        '
        'chkSectionCashMovements
        '
        Me.chkSectionCashMovements.AutoSize = True
        Me.chkSectionCashMovements.Checked = True
        Me.chkSectionCashMovements.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionCashMovements.Location = New System.Drawing.Point(107, 227)
        Me.chkSectionCashMovements.Name = "chkSectionCashMovements"
        Me.chkSectionCashMovements.Size = New System.Drawing.Size(149, 17)
        Me.chkSectionCashMovements.TabIndex = 82
        Me.chkSectionCashMovements.Text = "Cash Movement Summary"
        Me.chkSectionCashMovements.UseVisualStyleBackColor = True
        '
        'chkSectionOverview
        '
        Me.chkSectionOverview.AutoSize = True
        Me.chkSectionOverview.Checked = True
        Me.chkSectionOverview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionOverview.Location = New System.Drawing.Point(107, 146)
        Me.chkSectionOverview.Name = "chkSectionOverview"
        Me.chkSectionOverview.Size = New System.Drawing.Size(103, 17)
        Me.chkSectionOverview.TabIndex = 81
        Me.chkSectionOverview.Text = "Totals Overview"
        Me.chkSectionOverview.UseVisualStyleBackColor = True
        '
        'chkSectionGroups
        '
        Me.chkSectionGroups.AutoSize = True
        Me.chkSectionGroups.Checked = True
        Me.chkSectionGroups.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionGroups.Location = New System.Drawing.Point(295, 308)
        Me.chkSectionGroups.Name = "chkSectionGroups"
        Me.chkSectionGroups.Size = New System.Drawing.Size(82, 17)
        Me.chkSectionGroups.TabIndex = 80
        Me.chkSectionGroups.Text = "Group Wise"
        Me.chkSectionGroups.UseVisualStyleBackColor = True
        '
        'chkSectionItems
        '
        Me.chkSectionItems.AutoSize = True
        Me.chkSectionItems.Location = New System.Drawing.Point(107, 308)
        Me.chkSectionItems.Name = "chkSectionItems"
        Me.chkSectionItems.Size = New System.Drawing.Size(73, 17)
        Me.chkSectionItems.TabIndex = 79
        Me.chkSectionItems.Text = "Item Wise"
        Me.chkSectionItems.UseVisualStyleBackColor = True
        '
        'chkSectionSummary
        '
        Me.chkSectionSummary.AutoSize = True
        Me.chkSectionSummary.Checked = True
        Me.chkSectionSummary.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionSummary.Location = New System.Drawing.Point(107, 173)
        Me.chkSectionSummary.Name = "chkSectionSummary"
        Me.chkSectionSummary.Size = New System.Drawing.Size(95, 17)
        Me.chkSectionSummary.TabIndex = 77
        Me.chkSectionSummary.Text = "Daily Summary"
        Me.chkSectionSummary.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "Sections"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "Paper Size"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 542)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(760, 18)
        Me.ProgressBar1.TabIndex = 77
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar2.Location = New System.Drawing.Point(0, 530)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(760, 12)
        Me.ProgressBar2.TabIndex = 78
        '
        'frm_pos_summary_sales_report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(760, 560)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_pos_summary_sales_report"
        Me.Text = "POS Business Summary Report"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MaskedTextBox2 As PrisaVex.MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As PrisaVex.MaskBox_Rep
    Friend WithEvents rd_small As System.Windows.Forms.RadioButton
    Friend WithEvents rd_a4 As System.Windows.Forms.RadioButton
    Friend WithEvents cmb_branch As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents chkSectionGroups As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionItems As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionSummary As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkSectionCreditPending As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionExpenses As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionPromotions As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionInsurance As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionCreditCollections As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionCashMovements As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionOverview As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkSectionPaymentSummary As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionPaymentDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionSalesDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionCashMovementDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionCreditCollectionDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionInsuranceDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionPromotionDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionExpenseDetails As System.Windows.Forms.CheckBox
    Friend WithEvents chkSectionCreditPendingDetails As System.Windows.Forms.CheckBox
End Class
