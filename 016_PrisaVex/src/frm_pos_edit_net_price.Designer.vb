<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pos_edit_net_price
    Inherits MyFrmStyle

    Friend WithEvents MainLayout As TableLayoutPanel
    Friend WithEvents LeftLayout As TableLayoutPanel
    Friend WithEvents InputLayout As TableLayoutPanel
    Friend WithEvents ButtonLayout As TableLayoutPanel
    Friend WithEvents RightLayout As TableLayoutPanel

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
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.LeftLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.InputLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_net_price = New System.Windows.Forms.TextBox()
        Me.txt_disc_amt = New System.Windows.Forms.TextBox()
        Me.txt_disc_perc = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_current_price = New System.Windows.Forms.TextBox()
        Me.txt_disc_permit_user = New System.Windows.Forms.TextBox()
        Me.txt_disc_permit_item = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbl_net_price = New System.Windows.Forms.Label()
        Me.CashKeys1 = New PrisaVex.MyKeys()
        Me.ButtonLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.RightLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.cmbTaxHeader = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.MainLayout.SuspendLayout()
        Me.LeftLayout.SuspendLayout()
        Me.InputLayout.SuspendLayout()
        Me.ButtonLayout.SuspendLayout()
        Me.RightLayout.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.MainLayout.ColumnCount = 2
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.0!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 56.0!))
        Me.MainLayout.Controls.Add(Me.LeftLayout, 0, 0)
        Me.MainLayout.Controls.Add(Me.RightLayout, 1, 0)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.Padding = New System.Windows.Forms.Padding(14)
        Me.MainLayout.RowCount = 1
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Size = New System.Drawing.Size(1040, 660)
        Me.MainLayout.TabIndex = 0
        '
        'LeftLayout
        '
        Me.LeftLayout.ColumnCount = 1
        Me.LeftLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LeftLayout.Controls.Add(Me.InputLayout, 0, 0)
        Me.LeftLayout.Controls.Add(Me.CashKeys1, 0, 1)
        Me.LeftLayout.Controls.Add(Me.ButtonLayout, 0, 2)
        Me.LeftLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LeftLayout.Location = New System.Drawing.Point(18, 18)
        Me.LeftLayout.Margin = New System.Windows.Forms.Padding(4)
        Me.LeftLayout.Name = "LeftLayout"
        Me.LeftLayout.RowCount = 3
        Me.LeftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 246.0!))
        Me.LeftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LeftLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.LeftLayout.Size = New System.Drawing.Size(437, 624)
        Me.LeftLayout.TabIndex = 0
        '
        'InputLayout
        '
        Me.InputLayout.ColumnCount = 3
        Me.InputLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.InputLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.InputLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.InputLayout.Controls.Add(Me.Label1, 0, 0)
        Me.InputLayout.Controls.Add(Me.txt_current_price, 1, 0)
        Me.InputLayout.Controls.Add(Me.Label7, 1, 1)
        Me.InputLayout.Controls.Add(Me.Label6, 2, 1)
        Me.InputLayout.Controls.Add(Me.Label2, 0, 2)
        Me.InputLayout.Controls.Add(Me.txt_disc_permit_user, 1, 2)
        Me.InputLayout.Controls.Add(Me.txt_disc_permit_item, 2, 2)
        Me.InputLayout.Controls.Add(Me.lbl_net_price, 0, 3)
        Me.InputLayout.Controls.Add(Me.txt_net_price, 1, 3)
        Me.InputLayout.Controls.Add(Me.Label5, 0, 4)
        Me.InputLayout.Controls.Add(Me.txt_disc_amt, 1, 4)
        Me.InputLayout.Controls.Add(Me.Label4, 0, 5)
        Me.InputLayout.Controls.Add(Me.txt_disc_perc, 1, 5)
        Me.InputLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InputLayout.Location = New System.Drawing.Point(0, 0)
        Me.InputLayout.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.InputLayout.Name = "InputLayout"
        Me.InputLayout.RowCount = 6
        Me.InputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.InputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.InputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.InputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.InputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.InputLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.InputLayout.Size = New System.Drawing.Size(437, 236)
        Me.InputLayout.TabIndex = 0
        Me.InputLayout.SetColumnSpan(Me.txt_current_price, 2)
        Me.InputLayout.SetColumnSpan(Me.txt_net_price, 2)
        Me.InputLayout.SetColumnSpan(Me.txt_disc_amt, 2)
        Me.InputLayout.SetColumnSpan(Me.txt_disc_perc, 2)
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(4, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 38)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "Current Item Price"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(4, 66)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 38)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Discount Permitted"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_net_price
        '
        Me.txt_net_price.BackColor = System.Drawing.Color.White
        Me.txt_net_price.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_net_price.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_net_price.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_net_price.Location = New System.Drawing.Point(146, 108)
        Me.txt_net_price.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_net_price.Name = "txt_net_price"
        Me.txt_net_price.ReadOnly = True
        Me.txt_net_price.Size = New System.Drawing.Size(287, 34)
        Me.txt_net_price.TabIndex = 0
        Me.txt_net_price.TabStop = False
        '
        'txt_disc_amt
        '
        Me.txt_disc_amt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_disc_amt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_disc_amt.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_disc_amt.Location = New System.Drawing.Point(146, 152)
        Me.txt_disc_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_disc_amt.Name = "txt_disc_amt"
        Me.txt_disc_amt.Size = New System.Drawing.Size(287, 41)
        Me.txt_disc_amt.TabIndex = 0
        '
        'txt_disc_perc
        '
        Me.txt_disc_perc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_disc_perc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_disc_perc.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_disc_perc.Location = New System.Drawing.Point(146, 196)
        Me.txt_disc_perc.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_disc_perc.Name = "txt_disc_perc"
        Me.txt_disc_perc.Size = New System.Drawing.Size(287, 41)
        Me.txt_disc_perc.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(4, 192)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 44)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "Discount Per"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(4, 148)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 44)
        Me.Label5.TabIndex = 65
        Me.Label5.Text = "Discount Amt."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_current_price
        '
        Me.txt_current_price.BackColor = System.Drawing.Color.White
        Me.txt_current_price.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_current_price.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_current_price.Location = New System.Drawing.Point(146, 5)
        Me.txt_current_price.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_current_price.Name = "txt_current_price"
        Me.txt_current_price.ReadOnly = True
        Me.txt_current_price.Size = New System.Drawing.Size(287, 22)
        Me.txt_current_price.TabIndex = 62
        '
        'txt_disc_permit_user
        '
        Me.txt_disc_permit_user.BackColor = System.Drawing.Color.White
        Me.txt_disc_permit_user.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_disc_permit_user.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_disc_permit_user.Location = New System.Drawing.Point(146, 71)
        Me.txt_disc_permit_user.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_disc_permit_user.Name = "txt_disc_permit_user"
        Me.txt_disc_permit_user.ReadOnly = True
        Me.txt_disc_permit_user.Size = New System.Drawing.Size(139, 22)
        Me.txt_disc_permit_user.TabIndex = 62
        '
        'txt_disc_permit_item
        '
        Me.txt_disc_permit_item.BackColor = System.Drawing.Color.White
        Me.txt_disc_permit_item.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_disc_permit_item.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_disc_permit_item.Location = New System.Drawing.Point(293, 71)
        Me.txt_disc_permit_item.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_disc_permit_item.Name = "txt_disc_permit_item"
        Me.txt_disc_permit_item.ReadOnly = True
        Me.txt_disc_permit_item.Size = New System.Drawing.Size(140, 22)
        Me.txt_disc_permit_item.TabIndex = 69
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(293, 38)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 28)
        Me.Label6.TabIndex = 70
        Me.Label6.Text = "Max Per Item"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(146, 38)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(139, 28)
        Me.Label7.TabIndex = 71
        Me.Label7.Text = "Max Per User"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_net_price
        '
        Me.lbl_net_price.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_net_price.Location = New System.Drawing.Point(4, 104)
        Me.lbl_net_price.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.lbl_net_price.Name = "lbl_net_price"
        Me.lbl_net_price.Size = New System.Drawing.Size(130, 44)
        Me.lbl_net_price.TabIndex = 65
        Me.lbl_net_price.Text = "Net Price"
        Me.lbl_net_price.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CashKeys1
        '
        Me.CashKeys1.AutoSize = False
        Me.CashKeys1.BackColor = System.Drawing.Color.Transparent
        Me.CashKeys1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CashKeys1.Location = New System.Drawing.Point(0, 246)
        Me.CashKeys1.Margin = New System.Windows.Forms.Padding(0)
        Me.CashKeys1.MinimumSize = New System.Drawing.Size(300, 250)
        Me.CashKeys1.Name = "CashKeys1"
        Me.CashKeys1.Size = New System.Drawing.Size(437, 304)
        Me.CashKeys1.TabIndex = 2
        Me.CashKeys1.TabStop = False
        '
        'ButtonLayout
        '
        Me.ButtonLayout.ColumnCount = 2
        Me.ButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ButtonLayout.Controls.Add(Me.Button1, 0, 0)
        Me.ButtonLayout.Controls.Add(Me.Button25, 1, 0)
        Me.ButtonLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonLayout.Location = New System.Drawing.Point(0, 560)
        Me.ButtonLayout.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.ButtonLayout.Name = "ButtonLayout"
        Me.ButtonLayout.RowCount = 1
        Me.ButtonLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ButtonLayout.Size = New System.Drawing.Size(437, 64)
        Me.ButtonLayout.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Button1.Image = My.Resources.Resources.cancel32
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(212, 64)
        Me.Button1.TabIndex = 4
        Me.Button1.TabStop = False
        Me.Button1.Text = "Close"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.Button25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button25.FlatAppearance.BorderSize = 0
        Me.Button25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button25.ForeColor = System.Drawing.Color.White
        Me.Button25.Image = My.Resources.Resources.agree32
        Me.Button25.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button25.Location = New System.Drawing.Point(224, 0)
        Me.Button25.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(213, 64)
        Me.Button25.TabIndex = 3
        Me.Button25.TabStop = False
        Me.Button25.Text = "OK"
        Me.Button25.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button25.UseVisualStyleBackColor = False
        '
        'RightLayout
        '
        Me.RightLayout.ColumnCount = 1
        Me.RightLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.RightLayout.Controls.Add(Me.LinkLabel2, 0, 0)
        Me.RightLayout.Controls.Add(Me.cmbTaxHeader, 0, 1)
        Me.RightLayout.Controls.Add(Me.GroupBox1, 0, 2)
        Me.RightLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RightLayout.Location = New System.Drawing.Point(463, 18)
        Me.RightLayout.Margin = New System.Windows.Forms.Padding(4)
        Me.RightLayout.Name = "RightLayout"
        Me.RightLayout.RowCount = 3
        Me.RightLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.RightLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.RightLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.RightLayout.Size = New System.Drawing.Size(559, 624)
        Me.RightLayout.TabIndex = 1
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel2.Location = New System.Drawing.Point(3, 0)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(553, 30)
        Me.LinkLabel2.TabIndex = 80
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Tax Category"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmbTaxHeader
        '
        Me.cmbTaxHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbTaxHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaxHeader.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTaxHeader.FormattingEnabled = True
        Me.cmbTaxHeader.Location = New System.Drawing.Point(4, 34)
        Me.cmbTaxHeader.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTaxHeader.Name = "cmbTaxHeader"
        Me.cmbTaxHeader.Size = New System.Drawing.Size(551, 39)
        Me.cmbTaxHeader.TabIndex = 79
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DataGridView1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(4, 88)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBox1.Size = New System.Drawing.Size(551, 532)
        Me.GroupBox1.TabIndex = 74
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Item Price List"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(8, 23)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 35
        Me.DataGridView1.Size = New System.Drawing.Size(535, 501)
        Me.DataGridView1.TabIndex = 0
        '
        'frm_pos_edit_net_price
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1040, 660)
        Me.Controls.Add(Me.MainLayout)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(780, 560)
        Me.Name = "frm_pos_edit_net_price"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Item"
        Me.MainLayout.ResumeLayout(False)
        Me.LeftLayout.ResumeLayout(False)
        Me.InputLayout.ResumeLayout(False)
        Me.InputLayout.PerformLayout()
        Me.ButtonLayout.ResumeLayout(False)
        Me.RightLayout.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_net_price As TextBox
    Friend WithEvents txt_disc_amt As TextBox
    Friend WithEvents txt_disc_perc As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_current_price As TextBox
    Friend WithEvents txt_disc_permit_user As TextBox
    Friend WithEvents CashKeys1 As MyKeys
    Friend WithEvents Button25 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents txt_disc_permit_item As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lbl_net_price As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents cmbTaxHeader As ComboBox
End Class
