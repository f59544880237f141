<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pop_loyalty_customer_sales_report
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
        Me.mainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.headerPanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.filterGroup = New System.Windows.Forms.GroupBox()
        Me.filterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MaskedTextBox1 = New PrisaVex.MaskBox_Rep()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MaskedTextBox2 = New PrisaVex.MaskBox_Rep()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmb_branch = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmb_loc = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_customer = New System.Windows.Forms.TextBox()
        Me.lblCustomerName = New System.Windows.Forms.Label()
        Me.txt_custoemr_name = New System.Windows.Forms.TextBox()
        Me.actionsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.mainLayout.SuspendLayout()
        Me.headerPanel.SuspendLayout()
        Me.filterGroup.SuspendLayout()
        Me.filterLayout.SuspendLayout()
        Me.actionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainLayout
        '
        Me.mainLayout.ColumnCount = 1
        Me.mainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.Controls.Add(Me.headerPanel, 0, 0)
        Me.mainLayout.Controls.Add(Me.filterGroup, 0, 1)
        Me.mainLayout.Controls.Add(Me.actionsPanel, 0, 2)
        Me.mainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainLayout.Location = New System.Drawing.Point(0, 0)
        Me.mainLayout.Name = "mainLayout"
        Me.mainLayout.Padding = New System.Windows.Forms.Padding(18)
        Me.mainLayout.RowCount = 3
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.mainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.mainLayout.Size = New System.Drawing.Size(784, 361)
        Me.mainLayout.TabIndex = 0
        '
        'headerPanel
        '
        Me.headerPanel.Controls.Add(Me.lblSubtitle)
        Me.headerPanel.Controls.Add(Me.lblTitle)
        Me.headerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerPanel.Location = New System.Drawing.Point(21, 21)
        Me.headerPanel.Name = "headerPanel"
        Me.headerPanel.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.headerPanel.Size = New System.Drawing.Size(742, 72)
        Me.headerPanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoSize = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubtitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(111, Byte), Integer))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 29)
        Me.lblSubtitle.MaximumSize = New System.Drawing.Size(720, 0)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.lblSubtitle.Size = New System.Drawing.Size(356, 20)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Selected-item points, discounts, vouchers, and return reversals."
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(0, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(273, 25)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Loyalty Customer Report"
        '
        'filterGroup
        '
        Me.filterGroup.Controls.Add(Me.filterLayout)
        Me.filterGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterGroup.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filterGroup.Location = New System.Drawing.Point(21, 99)
        Me.filterGroup.Name = "filterGroup"
        Me.filterGroup.Padding = New System.Windows.Forms.Padding(14, 18, 14, 14)
        Me.filterGroup.Size = New System.Drawing.Size(742, 183)
        Me.filterGroup.TabIndex = 1
        Me.filterGroup.TabStop = False
        Me.filterGroup.Text = "Report Filters"
        '
        'filterLayout
        '
        Me.filterLayout.ColumnCount = 4
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.filterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.filterLayout.Controls.Add(Me.Label5, 0, 0)
        Me.filterLayout.Controls.Add(Me.MaskedTextBox1, 1, 0)
        Me.filterLayout.Controls.Add(Me.Label3, 2, 0)
        Me.filterLayout.Controls.Add(Me.MaskedTextBox2, 3, 0)
        Me.filterLayout.Controls.Add(Me.Label10, 0, 1)
        Me.filterLayout.Controls.Add(Me.cmb_branch, 1, 1)
        Me.filterLayout.Controls.Add(Me.Label9, 2, 1)
        Me.filterLayout.Controls.Add(Me.cmb_loc, 3, 1)
        Me.filterLayout.Controls.Add(Me.Label7, 0, 2)
        Me.filterLayout.Controls.Add(Me.txt_customer, 1, 2)
        Me.filterLayout.Controls.Add(Me.lblCustomerName, 2, 2)
        Me.filterLayout.Controls.Add(Me.txt_custoemr_name, 3, 2)
        Me.filterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterLayout.Location = New System.Drawing.Point(14, 33)
        Me.filterLayout.Name = "filterLayout"
        Me.filterLayout.RowCount = 4
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.filterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.filterLayout.Size = New System.Drawing.Size(714, 136)
        Me.filterLayout.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 40)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "From Date"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MaskedTextBox1.Location = New System.Drawing.Point(123, 7)
        Me.MaskedTextBox1.Margin = New System.Windows.Forms.Padding(3, 7, 12, 3)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(217, 30)
        Me.MaskedTextBox1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(355, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 40)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MaskedTextBox2
        '
        Me.MaskedTextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MaskedTextBox2.Location = New System.Drawing.Point(485, 7)
        Me.MaskedTextBox2.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.MaskedTextBox2.Name = "MaskedTextBox2"
        Me.MaskedTextBox2.Size = New System.Drawing.Size(226, 30)
        Me.MaskedTextBox2.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(3, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 40)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Branch"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_branch
        '
        Me.cmb_branch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_branch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_branch.FormattingEnabled = True
        Me.cmb_branch.Location = New System.Drawing.Point(123, 47)
        Me.cmb_branch.Margin = New System.Windows.Forms.Padding(3, 7, 12, 3)
        Me.cmb_branch.Name = "cmb_branch"
        Me.cmb_branch.Size = New System.Drawing.Size(217, 22)
        Me.cmb_branch.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(355, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 40)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Location"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmb_loc
        '
        Me.cmb_loc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_loc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loc.FormattingEnabled = True
        Me.cmb_loc.Location = New System.Drawing.Point(485, 47)
        Me.cmb_loc.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.cmb_loc.Name = "cmb_loc"
        Me.cmb_loc.Size = New System.Drawing.Size(226, 22)
        Me.cmb_loc.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(3, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(114, 40)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Customer"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_customer
        '
        Me.txt_customer.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_customer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_customer.Location = New System.Drawing.Point(123, 87)
        Me.txt_customer.Margin = New System.Windows.Forms.Padding(3, 7, 12, 3)
        Me.txt_customer.Name = "txt_customer"
        Me.txt_customer.Size = New System.Drawing.Size(217, 22)
        Me.txt_customer.TabIndex = 4
        '
        'lblCustomerName
        '
        Me.lblCustomerName.AutoSize = True
        Me.lblCustomerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCustomerName.Location = New System.Drawing.Point(355, 80)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(124, 40)
        Me.lblCustomerName.TabIndex = 10
        Me.lblCustomerName.Text = "Customer Name"
        Me.lblCustomerName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_custoemr_name
        '
        Me.txt_custoemr_name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_custoemr_name.Location = New System.Drawing.Point(485, 87)
        Me.txt_custoemr_name.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.txt_custoemr_name.Name = "txt_custoemr_name"
        Me.txt_custoemr_name.ReadOnly = True
        Me.txt_custoemr_name.Size = New System.Drawing.Size(226, 22)
        Me.txt_custoemr_name.TabIndex = 5
        Me.txt_custoemr_name.TabStop = False
        '
        'actionsPanel
        '
        Me.actionsPanel.Controls.Add(Me.btnPrint)
        Me.actionsPanel.Controls.Add(Me.btnClear)
        Me.actionsPanel.Controls.Add(Me.btnCancel)
        Me.actionsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionsPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.actionsPanel.Location = New System.Drawing.Point(21, 288)
        Me.actionsPanel.Name = "actionsPanel"
        Me.actionsPanel.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.actionsPanel.Size = New System.Drawing.Size(742, 52)
        Me.actionsPanel.TabIndex = 2
        Me.actionsPanel.WrapContents = False
        '
        'btnPrint
        '
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(605, 13)
        Me.btnPrint.MinimumSize = New System.Drawing.Size(134, 32)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(134, 34)
        Me.btnPrint.TabIndex = 6
        Me.btnPrint.Text = "Preview HTML"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(495, 13)
        Me.btnClear.MinimumSize = New System.Drawing.Size(104, 32)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(104, 34)
        Me.btnClear.TabIndex = 7
        Me.btnClear.Text = "Reset"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(385, 13)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(104, 32)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(104, 34)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Pop_loyalty_customer_sales_report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(784, 361)
        Me.Controls.Add(Me.mainLayout)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(720, 360)
        Me.Name = "Pop_loyalty_customer_sales_report"
        Me.Text = "Loyalty Customer Report"
        Me.mainLayout.ResumeLayout(False)
        Me.headerPanel.ResumeLayout(False)
        Me.headerPanel.PerformLayout()
        Me.filterGroup.ResumeLayout(False)
        Me.filterLayout.ResumeLayout(False)
        Me.filterLayout.PerformLayout()
        Me.actionsPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents headerPanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents filterGroup As GroupBox
    Friend WithEvents filterLayout As TableLayoutPanel
    Friend WithEvents actionsPanel As FlowLayoutPanel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnClear As Button
    Friend WithEvents btnPrint As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents MaskedTextBox2 As MaskBox_Rep
    Friend WithEvents MaskedTextBox1 As MaskBox_Rep
    Friend WithEvents cmb_loc As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txt_customer As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents lblCustomerName As Label
    Friend WithEvents txt_custoemr_name As TextBox
    Friend WithEvents cmb_branch As ComboBox
    Friend WithEvents Label10 As Label
End Class
