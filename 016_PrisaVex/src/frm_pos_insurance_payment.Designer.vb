<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pos_insurance_payment
    Inherits PrisaVex.MyFrmStyle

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

    Friend WithEvents MainLayout As TableLayoutPanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents FieldsLayout As TableLayoutPanel
    Friend WithEvents lblCompany As Label
    Friend WithEvents CompanyLayout As TableLayoutPanel
    Friend WithEvents cmbInsurance As ComboBox
    Friend WithEvents btnAddCompany As Button
    Friend WithEvents lblAccount As Label
    Friend WithEvents txtAccount As TextBox
    Friend WithEvents lblRequiredAmount As Label
    Friend WithEvents txtRequiredAmount As TextBox
    Friend WithEvents lblAmount As Label
    Friend WithEvents txtAmount As TextBox
    Friend WithEvents lblHint As Label
    Friend WithEvents ActionLayout As FlowLayoutPanel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        MainLayout = New TableLayoutPanel()
        lblTitle = New Label()
        FieldsLayout = New TableLayoutPanel()
        lblCompany = New Label()
        CompanyLayout = New TableLayoutPanel()
        cmbInsurance = New ComboBox()
        btnAddCompany = New Button()
        lblAccount = New Label()
        txtAccount = New TextBox()
        lblRequiredAmount = New Label()
        txtRequiredAmount = New TextBox()
        lblAmount = New Label()
        txtAmount = New TextBox()
        lblHint = New Label()
        ActionLayout = New FlowLayoutPanel()
        btnOk = New Button()
        btnCancel = New Button()
        MainLayout.SuspendLayout()
        FieldsLayout.SuspendLayout()
        CompanyLayout.SuspendLayout()
        ActionLayout.SuspendLayout()
        SuspendLayout()
        ' 
        ' MainLayout
        ' 
        MainLayout.ColumnCount = 1
        MainLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        MainLayout.Controls.Add(lblTitle, 0, 0)
        MainLayout.Controls.Add(FieldsLayout, 0, 1)
        MainLayout.Controls.Add(lblHint, 0, 2)
        MainLayout.Controls.Add(ActionLayout, 0, 3)
        MainLayout.Dock = DockStyle.Fill
        MainLayout.Location = New Point(0, 0)
        MainLayout.Name = "MainLayout"
        MainLayout.Padding = New Padding(18)
        MainLayout.RowCount = 4
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 44F))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 44F))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 54F))
        MainLayout.Size = New Size(620, 360)
        MainLayout.TabIndex = 0
        ' 
        ' lblTitle
        ' 
        lblTitle.Dock = DockStyle.Fill
        lblTitle.Font = New Font("Tahoma", 13.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblTitle.Location = New Point(21, 18)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New Size(578, 44)
        lblTitle.TabIndex = 0
        lblTitle.Text = "Insurance Payment"
        lblTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' FieldsLayout
        ' 
        FieldsLayout.ColumnCount = 2
        FieldsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150F))
        FieldsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        FieldsLayout.Controls.Add(lblCompany, 0, 0)
        FieldsLayout.Controls.Add(CompanyLayout, 1, 0)
        FieldsLayout.Controls.Add(lblAccount, 0, 1)
        FieldsLayout.Controls.Add(txtAccount, 1, 1)
        FieldsLayout.Controls.Add(lblRequiredAmount, 0, 2)
        FieldsLayout.Controls.Add(txtRequiredAmount, 1, 2)
        FieldsLayout.Controls.Add(lblAmount, 0, 3)
        FieldsLayout.Controls.Add(txtAmount, 1, 3)
        FieldsLayout.Dock = DockStyle.Fill
        FieldsLayout.Location = New Point(21, 65)
        FieldsLayout.Name = "FieldsLayout"
        FieldsLayout.RowCount = 4
        FieldsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 44F))
        FieldsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 44F))
        FieldsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 44F))
        FieldsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 44F))
        FieldsLayout.Size = New Size(578, 176)
        FieldsLayout.TabIndex = 1
        ' 
        ' lblCompany
        ' 
        lblCompany.Dock = DockStyle.Fill
        lblCompany.Location = New Point(3, 0)
        lblCompany.Name = "lblCompany"
        lblCompany.Size = New Size(144, 44)
        lblCompany.TabIndex = 0
        lblCompany.Text = "Insurance Company"
        lblCompany.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' CompanyLayout
        ' 
        CompanyLayout.ColumnCount = 2
        CompanyLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        CompanyLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 46F))
        CompanyLayout.Controls.Add(cmbInsurance, 0, 0)
        CompanyLayout.Controls.Add(btnAddCompany, 1, 0)
        CompanyLayout.Dock = DockStyle.Fill
        CompanyLayout.Location = New Point(153, 3)
        CompanyLayout.Name = "CompanyLayout"
        CompanyLayout.RowCount = 1
        CompanyLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        CompanyLayout.Size = New Size(422, 38)
        CompanyLayout.TabIndex = 0
        ' 
        ' cmbInsurance
        ' 
        cmbInsurance.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cmbInsurance.AutoCompleteSource = AutoCompleteSource.ListItems
        cmbInsurance.Dock = DockStyle.Fill
        cmbInsurance.DropDownStyle = ComboBoxStyle.DropDownList
        cmbInsurance.FormattingEnabled = True
        cmbInsurance.Location = New Point(3, 6)
        cmbInsurance.Margin = New Padding(3, 6, 6, 3)
        cmbInsurance.Name = "cmbInsurance"
        cmbInsurance.Size = New Size(367, 24)
        cmbInsurance.TabIndex = 0
        ' 
        ' btnAddCompany
        ' 
        btnAddCompany.Dock = DockStyle.Fill
        btnAddCompany.Image = My.Resources.Resources.add16x16
        btnAddCompany.Location = New Point(379, 5)
        btnAddCompany.Margin = New Padding(3, 5, 3, 5)
        btnAddCompany.Name = "btnAddCompany"
        btnAddCompany.Size = New Size(40, 28)
        btnAddCompany.TabIndex = 1
        btnAddCompany.UseVisualStyleBackColor = True
        ' 
        ' lblAccount
        ' 
        lblAccount.Dock = DockStyle.Fill
        lblAccount.Location = New Point(3, 44)
        lblAccount.Name = "lblAccount"
        lblAccount.Size = New Size(144, 44)
        lblAccount.TabIndex = 2
        lblAccount.Text = "Account"
        lblAccount.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' txtAccount
        ' 
        txtAccount.Dock = DockStyle.Fill
        txtAccount.Location = New Point(153, 54)
        txtAccount.Margin = New Padding(3, 10, 3, 3)
        txtAccount.Name = "txtAccount"
        txtAccount.ReadOnly = True
        txtAccount.Size = New Size(422, 22)
        txtAccount.TabIndex = 1
        txtAccount.TabStop = False
        ' 
        ' lblRequiredAmount
        ' 
        lblRequiredAmount.Dock = DockStyle.Fill
        lblRequiredAmount.Location = New Point(3, 88)
        lblRequiredAmount.Name = "lblRequiredAmount"
        lblRequiredAmount.Size = New Size(144, 44)
        lblRequiredAmount.TabIndex = 4
        lblRequiredAmount.Text = "Balance Due"
        lblRequiredAmount.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' txtRequiredAmount
        ' 
        txtRequiredAmount.Dock = DockStyle.Fill
        txtRequiredAmount.Font = New Font("Microsoft Sans Serif", 13.8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtRequiredAmount.Location = New Point(153, 93)
        txtRequiredAmount.Margin = New Padding(3, 5, 3, 3)
        txtRequiredAmount.Name = "txtRequiredAmount"
        txtRequiredAmount.ReadOnly = True
        txtRequiredAmount.Size = New Size(422, 34)
        txtRequiredAmount.TabIndex = 2
        txtRequiredAmount.TabStop = False
        txtRequiredAmount.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblAmount
        ' 
        lblAmount.Dock = DockStyle.Fill
        lblAmount.Location = New Point(3, 132)
        lblAmount.Name = "lblAmount"
        lblAmount.Size = New Size(144, 44)
        lblAmount.TabIndex = 6
        lblAmount.Text = "Insurance Amount"
        lblAmount.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' txtAmount
        ' 
        txtAmount.Dock = DockStyle.Fill
        txtAmount.Font = New Font("Microsoft Sans Serif", 13.8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtAmount.Location = New Point(153, 137)
        txtAmount.Margin = New Padding(3, 5, 3, 3)
        txtAmount.Name = "txtAmount"
        txtAmount.Size = New Size(422, 34)
        txtAmount.TabIndex = 1
        txtAmount.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblHint
        ' 
        lblHint.Dock = DockStyle.Fill
        lblHint.ForeColor = Color.DimGray
        lblHint.Location = New Point(21, 244)
        lblHint.Name = "lblHint"
        lblHint.Size = New Size(578, 44)
        lblHint.TabIndex = 2
        lblHint.Text = "The selected company account will be used for POS insurance receivable posting."
        lblHint.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ActionLayout
        ' 
        ActionLayout.Controls.Add(btnOk)
        ActionLayout.Controls.Add(btnCancel)
        ActionLayout.Dock = DockStyle.Fill
        ActionLayout.FlowDirection = FlowDirection.RightToLeft
        ActionLayout.Location = New Point(21, 291)
        ActionLayout.Name = "ActionLayout"
        ActionLayout.Size = New Size(578, 48)
        ActionLayout.TabIndex = 3
        ' 
        ' btnOk
        ' 
        btnOk.Font = New Font("Tahoma", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnOk.Location = New Point(455, 6)
        btnOk.Margin = New Padding(8, 6, 0, 6)
        btnOk.Name = "btnOk"
        btnOk.Size = New Size(123, 36)
        btnOk.TabIndex = 0
        btnOk.Text = "Apply"
        btnOk.UseVisualStyleBackColor = True
        ' 
        ' btnCancel
        ' 
        btnCancel.Location = New Point(324, 6)
        btnCancel.Margin = New Padding(8, 6, 0, 6)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(123, 36)
        btnCancel.TabIndex = 1
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' frm_pos_insurance_payment
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(620, 360)
        Controls.Add(MainLayout)
        KeyPreview = True
        MinimumSize = New Size(560, 340)
        Name = "frm_pos_insurance_payment"
        StartPosition = FormStartPosition.CenterParent
        Text = "Insurance Payment"
        MainLayout.ResumeLayout(False)
        FieldsLayout.ResumeLayout(False)
        FieldsLayout.PerformLayout()
        CompanyLayout.ResumeLayout(False)
        ActionLayout.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
End Class
