<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dash_Board_Document_Clearance
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_add_new = New System.Windows.Forms.ToolStripButton()
        Me.cmb_job = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Start = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_create_invoice = New System.Windows.Forms.ToolStripButton()
        Me.btn_cancel_assign = New System.Windows.Forms.ToolStripButton()
        Me.btn_track = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cmb_status = New System.Windows.Forms.ToolStripComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.GridColor = System.Drawing.Color.Ivory
        Me.DataGridView1.Location = New System.Drawing.Point(0, 76)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1056, 420)
        Me.DataGridView1.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_add_new, Me.cmb_job, Me.ToolStripSeparator1, Me.btn_Start, Me.ToolStripSeparator2, Me.btn_create_invoice, Me.btn_cancel_assign, Me.btn_track, Me.ToolStripSeparator3, Me.ToolStripLabel1, Me.cmb_status})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5)
        Me.ToolStrip1.Size = New System.Drawing.Size(1056, 38)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_add_new
        '
        Me.btn_add_new.Image = My.Resources.Resources.add16x16
        Me.btn_add_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_add_new.Name = "btn_add_new"
        Me.btn_add_new.Size = New System.Drawing.Size(95, 25)
        Me.btn_add_new.Text = "Add New"
        '
        'cmb_job
        '
        Me.cmb_job.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_job.Items.AddRange(New Object() {"My Assign", "My Job", "All"})
        Me.cmb_job.Name = "cmb_job"
        Me.cmb_job.Size = New System.Drawing.Size(140, 28)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 28)
        '
        'btn_Start
        '
        Me.btn_Start.Image = My.Resources.Resources.activate24
        Me.btn_Start.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Start.Name = "btn_Start"
        Me.btn_Start.Size = New System.Drawing.Size(117, 25)
        Me.btn_Start.Text = "Start Process"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 28)
        '
        'btn_create_invoice
        '
        Me.btn_create_invoice.Image = My.Resources.Resources.billreport24
        Me.btn_create_invoice.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_create_invoice.Name = "btn_create_invoice"
        Me.btn_create_invoice.Size = New System.Drawing.Size(127, 25)
        Me.btn_create_invoice.Text = "Create Invocie"
        '
        'btn_cancel_assign
        '
        Me.btn_cancel_assign.Image = My.Resources.Resources.cancel_close_10374
        Me.btn_cancel_assign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_cancel_assign.Name = "btn_cancel_assign"
        Me.btn_cancel_assign.Size = New System.Drawing.Size(134, 25)
        Me.btn_cancel_assign.Text = "Remove Assign"
        '
        'btn_track
        '
        Me.btn_track.Image = My.Resources.Resources.icons8_double_down_48
        Me.btn_track.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_track.Name = "btn_track"
        Me.btn_track.Size = New System.Drawing.Size(99, 25)
        Me.btn_track.Text = "Add Track"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 28)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(49, 25)
        Me.ToolStripLabel1.Text = "Status"
        '
        'cmb_status
        '
        Me.cmb_status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_status.Name = "cmb_status"
        Me.cmb_status.Size = New System.Drawing.Size(140, 28)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.txt_cust_code)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txt_cust_name)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 38)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1056, 38)
        Me.Panel1.TabIndex = 4
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(644, 3)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(48, 30)
        Me.Button3.TabIndex = 138
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_cust_code
        '
        Me.txt_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_cust_code.Location = New System.Drawing.Point(113, 7)
        Me.txt_cust_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_code.Name = "txt_cust_code"
        Me.txt_cust_code.Size = New System.Drawing.Size(151, 22)
        Me.txt_cust_code.TabIndex = 135
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 10)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 17)
        Me.Label8.TabIndex = 136
        Me.Label8.Text = "Customer"
        '
        'txt_cust_name
        '
        Me.txt_cust_name.Location = New System.Drawing.Point(268, 7)
        Me.txt_cust_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_cust_name.Name = "txt_cust_name"
        Me.txt_cust_name.ReadOnly = True
        Me.txt_cust_name.Size = New System.Drawing.Size(375, 22)
        Me.txt_cust_name.TabIndex = 137
        Me.txt_cust_name.TabStop = False
        '
        'Dash_Board_Document_Clearance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "Dash_Board_Document_Clearance"
        Me.Size = New System.Drawing.Size(1056, 496)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btn_add_new As ToolStripButton
    Friend WithEvents cmb_job As ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btn_Start As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btn_create_invoice As ToolStripButton
    Friend WithEvents btn_cancel_assign As ToolStripButton
    Friend WithEvents btn_track As ToolStripButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button3 As Button
    Friend WithEvents txt_cust_code As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_cust_name As TextBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents cmb_status As ToolStripComboBox
End Class
