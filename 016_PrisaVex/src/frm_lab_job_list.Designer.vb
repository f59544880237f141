<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_lab_job_list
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_job_no = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_file_no = New System.Windows.Forms.TextBox()
        Me.cmb_employee = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb_status = New System.Windows.Forms.ComboBox()
        Me.dg_job_orders = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btn_start_job = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.dg_history = New System.Windows.Forms.DataGridView()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btn_delete_job = New System.Windows.Forms.Button()
        Me.chk_deleted_jobs = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dg_job_orders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dg_history, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chk_deleted_jobs)
        Me.GroupBox1.Controls.Add(Me.txt_job_no)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_file_no)
        Me.GroupBox1.Controls.Add(Me.cmb_employee)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmb_status)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(855, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        '
        'txt_job_no
        '
        Me.txt_job_no.Location = New System.Drawing.Point(111, 46)
        Me.txt_job_no.Name = "txt_job_no"
        Me.txt_job_no.Size = New System.Drawing.Size(104, 20)
        Me.txt_job_no.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Job No."
        '
        'txt_file_no
        '
        Me.txt_file_no.Location = New System.Drawing.Point(111, 20)
        Me.txt_file_no.Name = "txt_file_no"
        Me.txt_file_no.Size = New System.Drawing.Size(104, 20)
        Me.txt_file_no.TabIndex = 13
        '
        'cmb_employee
        '
        Me.cmb_employee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_employee.FormattingEnabled = True
        Me.cmb_employee.Location = New System.Drawing.Point(617, 20)
        Me.cmb_employee.Name = "cmb_employee"
        Me.cmb_employee.Size = New System.Drawing.Size(213, 21)
        Me.cmb_employee.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(520, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Employee"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "File No."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(249, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Job Status"
        '
        'cmb_status
        '
        Me.cmb_status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_status.FormattingEnabled = True
        Me.cmb_status.Items.AddRange(New Object() {"All", "In Wait", "Selected"})
        Me.cmb_status.Location = New System.Drawing.Point(346, 20)
        Me.cmb_status.Name = "cmb_status"
        Me.cmb_status.Size = New System.Drawing.Size(104, 21)
        Me.cmb_status.TabIndex = 10
        '
        'dg_job_orders
        '
        Me.dg_job_orders.AllowUserToAddRows = False
        Me.dg_job_orders.AllowUserToDeleteRows = False
        Me.dg_job_orders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_job_orders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_job_orders.Location = New System.Drawing.Point(3, 16)
        Me.dg_job_orders.MultiSelect = False
        Me.dg_job_orders.Name = "dg_job_orders"
        Me.dg_job_orders.ReadOnly = True
        Me.dg_job_orders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg_job_orders.Size = New System.Drawing.Size(399, 280)
        Me.dg_job_orders.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btn_delete_job)
        Me.Panel1.Controls.Add(Me.btn_start_job)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 403)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(878, 36)
        Me.Panel1.TabIndex = 2
        '
        'btn_start_job
        '
        Me.btn_start_job.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_start_job.BackColor = System.Drawing.Color.Lime
        Me.btn_start_job.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_start_job.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_start_job.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btn_start_job.Location = New System.Drawing.Point(367, 5)
        Me.btn_start_job.Name = "btn_start_job"
        Me.btn_start_job.Size = New System.Drawing.Size(107, 27)
        Me.btn_start_job.TabIndex = 0
        Me.btn_start_job.Text = "Start Job"
        Me.btn_start_job.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.dg_history)
        Me.GroupBox3.Controls.Add(Me.btn_close)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 299)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Employee"
        '
        'dg_history
        '
        Me.dg_history.AllowUserToAddRows = False
        Me.dg_history.AllowUserToDeleteRows = False
        Me.dg_history.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg_history.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg_history.Location = New System.Drawing.Point(3, 16)
        Me.dg_history.Name = "dg_history"
        Me.dg_history.ReadOnly = True
        Me.dg_history.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg_history.Size = New System.Drawing.Size(387, 280)
        Me.dg_history.TabIndex = 0
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.Red
        Me.btn_close.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_close.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_close.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.btn_close.Location = New System.Drawing.Point(390, 16)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(47, 280)
        Me.btn_close.TabIndex = 10
        Me.btn_close.Text = "Close"
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 98)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Size = New System.Drawing.Size(855, 299)
        Me.SplitContainer1.SplitterDistance = 405
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 4
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.dg_job_orders)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(405, 299)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Order List"
        '
        'btn_delete_job
        '
        Me.btn_delete_job.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_delete_job.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btn_delete_job.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_delete_job.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btn_delete_job.Image = My.Resources.Resources.Delete
        Me.btn_delete_job.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_delete_job.Location = New System.Drawing.Point(589, 5)
        Me.btn_delete_job.Name = "btn_delete_job"
        Me.btn_delete_job.Size = New System.Drawing.Size(107, 27)
        Me.btn_delete_job.TabIndex = 1
        Me.btn_delete_job.Text = "Delete Job"
        Me.btn_delete_job.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_delete_job.UseVisualStyleBackColor = False
        '
        'chk_deleted_jobs
        '
        Me.chk_deleted_jobs.AutoSize = True
        Me.chk_deleted_jobs.Location = New System.Drawing.Point(345, 48)
        Me.chk_deleted_jobs.Name = "chk_deleted_jobs"
        Me.chk_deleted_jobs.Size = New System.Drawing.Size(88, 17)
        Me.chk_deleted_jobs.TabIndex = 16
        Me.chk_deleted_jobs.Text = "Deleted Jobs"
        Me.chk_deleted_jobs.UseVisualStyleBackColor = True
        '
        'frm_lab_job_list
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(878, 439)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frm_lab_job_list"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Job List"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dg_job_orders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dg_history, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dg_job_orders As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_start_job As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmb_employee As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dg_history As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmb_status As System.Windows.Forms.ComboBox
    Friend WithEvents txt_file_no As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents txt_job_no As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_delete_job As System.Windows.Forms.Button
    Friend WithEvents chk_deleted_jobs As System.Windows.Forms.CheckBox
End Class
