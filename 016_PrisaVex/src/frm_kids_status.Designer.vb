<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_kids_status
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.lbl_date = New System.Windows.Forms.Label()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.btn_out = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btn_design = New System.Windows.Forms.Button()
        Me.btn_extend = New System.Windows.Forms.Button()
        Me.btn_out_trn = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rd_canceled = New System.Windows.Forms.RadioButton()
        Me.rd_outside = New System.Windows.Forms.RadioButton()
        Me.rd_inside = New System.Windows.Forms.RadioButton()
        Me.rd_any = New System.Windows.Forms.RadioButton()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.dt_to)
        Me.Panel1.Controls.Add(Me.lbl_date)
        Me.Panel1.Controls.Add(Me.dt_from)
        Me.Panel1.Controls.Add(Me.btn_out)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.btn_design)
        Me.Panel1.Controls.Add(Me.btn_extend)
        Me.Panel1.Controls.Add(Me.btn_out_trn)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.btn_close)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(775, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(204, 632)
        Me.Panel1.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.Printer
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(11, 499)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(187, 36)
        Me.Button3.TabIndex = 106
        Me.Button3.Text = "Preview Report"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 13)
        Me.Label2.TabIndex = 104
        Me.Label2.Text = "To"
        '
        'dt_to
        '
        Me.dt_to.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dt_to.CustomFormat = "dd/MMM/yyyy"
        Me.dt_to.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_to.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_to.Location = New System.Drawing.Point(74, 57)
        Me.dt_to.Name = "dt_to"
        Me.dt_to.Size = New System.Drawing.Size(118, 24)
        Me.dt_to.TabIndex = 103
        '
        'lbl_date
        '
        Me.lbl_date.AutoSize = True
        Me.lbl_date.Location = New System.Drawing.Point(14, 29)
        Me.lbl_date.Name = "lbl_date"
        Me.lbl_date.Size = New System.Drawing.Size(34, 13)
        Me.lbl_date.TabIndex = 102
        Me.lbl_date.Text = "From "
        '
        'dt_from
        '
        Me.dt_from.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dt_from.CustomFormat = "dd/MMM/yyyy"
        Me.dt_from.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt_from.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt_from.Location = New System.Drawing.Point(74, 23)
        Me.dt_from.Name = "dt_from"
        Me.dt_from.Size = New System.Drawing.Size(118, 24)
        Me.dt_from.TabIndex = 101
        '
        'btn_out
        '
        Me.btn_out.Image = My.Resources.Resources.icons8_schedule_24
        Me.btn_out.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_out.Location = New System.Drawing.Point(11, 265)
        Me.btn_out.Name = "btn_out"
        Me.btn_out.Size = New System.Drawing.Size(187, 36)
        Me.btn_out.TabIndex = 8
        Me.btn_out.Text = "Set Selected Out"
        Me.btn_out.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.icons8_Send_to_Printer_24
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(11, 403)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(187, 36)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Print Sticker Selected"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btn_design
        '
        Me.btn_design.Image = My.Resources.Resources.icons8_Services_24
        Me.btn_design.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_design.Location = New System.Drawing.Point(11, 541)
        Me.btn_design.Name = "btn_design"
        Me.btn_design.Size = New System.Drawing.Size(187, 36)
        Me.btn_design.TabIndex = 6
        Me.btn_design.Text = "Settings"
        Me.btn_design.UseVisualStyleBackColor = True
        '
        'btn_extend
        '
        Me.btn_extend.Image = My.Resources.Resources.icons8_pin_pad_24
        Me.btn_extend.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_extend.Location = New System.Drawing.Point(11, 357)
        Me.btn_extend.Name = "btn_extend"
        Me.btn_extend.Size = New System.Drawing.Size(187, 36)
        Me.btn_extend.TabIndex = 5
        Me.btn_extend.Text = "Pay Extended"
        Me.btn_extend.UseVisualStyleBackColor = True
        '
        'btn_out_trn
        '
        Me.btn_out_trn.Image = My.Resources.Resources.icons8_schedule_24
        Me.btn_out_trn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_out_trn.Location = New System.Drawing.Point(11, 311)
        Me.btn_out_trn.Name = "btn_out_trn"
        Me.btn_out_trn.Size = New System.Drawing.Size(187, 36)
        Me.btn_out_trn.TabIndex = 4
        Me.btn_out_trn.Text = "Set As Out Ticket"
        Me.btn_out_trn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rd_canceled)
        Me.GroupBox1.Controls.Add(Me.rd_outside)
        Me.GroupBox1.Controls.Add(Me.rd_inside)
        Me.GroupBox1.Controls.Add(Me.rd_any)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 90)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(182, 148)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ticket Filter"
        '
        'rd_canceled
        '
        Me.rd_canceled.AutoSize = True
        Me.rd_canceled.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rd_canceled.Location = New System.Drawing.Point(34, 111)
        Me.rd_canceled.Name = "rd_canceled"
        Me.rd_canceled.Size = New System.Drawing.Size(90, 23)
        Me.rd_canceled.TabIndex = 3
        Me.rd_canceled.Text = "Canceled"
        Me.rd_canceled.UseVisualStyleBackColor = True
        '
        'rd_outside
        '
        Me.rd_outside.AutoSize = True
        Me.rd_outside.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rd_outside.Location = New System.Drawing.Point(34, 82)
        Me.rd_outside.Name = "rd_outside"
        Me.rd_outside.Size = New System.Drawing.Size(81, 23)
        Me.rd_outside.TabIndex = 2
        Me.rd_outside.Text = "Outside"
        Me.rd_outside.UseVisualStyleBackColor = True
        '
        'rd_inside
        '
        Me.rd_inside.AutoSize = True
        Me.rd_inside.Checked = True
        Me.rd_inside.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rd_inside.Location = New System.Drawing.Point(34, 51)
        Me.rd_inside.Name = "rd_inside"
        Me.rd_inside.Size = New System.Drawing.Size(70, 23)
        Me.rd_inside.TabIndex = 2
        Me.rd_inside.TabStop = True
        Me.rd_inside.Text = "Inside"
        Me.rd_inside.UseVisualStyleBackColor = True
        '
        'rd_any
        '
        Me.rd_any.AutoSize = True
        Me.rd_any.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rd_any.Location = New System.Drawing.Point(34, 20)
        Me.rd_any.Name = "rd_any"
        Me.rd_any.Size = New System.Drawing.Size(46, 23)
        Me.rd_any.TabIndex = 2
        Me.rd_any.Text = "All"
        Me.rd_any.UseVisualStyleBackColor = True
        '
        'btn_close
        '
        Me.btn_close.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_close.Image = My.Resources.Resources.cancel32
        Me.btn_close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_close.Location = New System.Drawing.Point(11, 583)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(187, 43)
        Me.btn_close.TabIndex = 1
        Me.btn_close.Text = "Close"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.Size = New System.Drawing.Size(775, 632)
        Me.DataGridView1.TabIndex = 1
        '
        'frm_kids_status
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 632)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frm_kids_status"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kids Status Screen"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents btn_close As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rd_outside As RadioButton
    Friend WithEvents rd_inside As RadioButton
    Friend WithEvents rd_any As RadioButton
    Friend WithEvents btn_extend As Button
    Friend WithEvents btn_out_trn As Button
    Friend WithEvents btn_design As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents btn_out As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents dt_to As DateTimePicker
    Friend WithEvents lbl_date As Label
    Friend WithEvents dt_from As DateTimePicker
    Friend WithEvents rd_canceled As RadioButton
    Friend WithEvents Button3 As Button
End Class
