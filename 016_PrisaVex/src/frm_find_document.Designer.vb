<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_find_document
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btn_re_open = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.txt_find_cust_name = New System.Windows.Forms.TextBox()
        Me.txt_find_cust_code = New System.Windows.Forms.TextBox()
        Me.lbl_object = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.cmb_doc_status = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btn_re_open)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.TextBox1)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Controls.Add(Me.DataGridView1)
        Me.GroupBox3.Controls.Add(Me.txt_find_cust_name)
        Me.GroupBox3.Controls.Add(Me.txt_find_cust_code)
        Me.GroupBox3.Controls.Add(Me.lbl_object)
        Me.GroupBox3.Controls.Add(Me.Button5)
        Me.GroupBox3.Controls.Add(Me.dt_to)
        Me.GroupBox3.Controls.Add(Me.dt_from)
        Me.GroupBox3.Controls.Add(Me.cmb_doc_status)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(734, 389)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Search"
        '
        'btn_re_open
        '
        Me.btn_re_open.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_re_open.Enabled = False
        Me.btn_re_open.Image = Global.PrisaVex.My.Resources.Resources.icons8_edit_property_16
        Me.btn_re_open.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_re_open.Location = New System.Drawing.Point(384, 355)
        Me.btn_re_open.Name = "btn_re_open"
        Me.btn_re_open.Size = New System.Drawing.Size(118, 30)
        Me.btn_re_open.TabIndex = 118
        Me.btn_re_open.Text = "Re-Open"
        Me.btn_re_open.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_re_open.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 117
        Me.Label4.Text = "Find By"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(88, 72)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(96, 20)
        Me.TextBox1.TabIndex = 116
        '
        'Button3
        '
        Me.Button3.Image = Global.PrisaVex.My.Resources.Resources.icons8_search_16
        Me.Button3.Location = New System.Drawing.Point(595, 46)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(36, 24)
        Me.Button3.TabIndex = 115
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(6, 355)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(118, 30)
        Me.Button2.TabIndex = 63
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(604, 355)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(118, 30)
        Me.Button1.TabIndex = 62
        Me.Button1.Text = "Select"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(6, 98)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(716, 251)
        Me.DataGridView1.TabIndex = 61
        '
        'txt_find_cust_name
        '
        Me.txt_find_cust_name.BackColor = System.Drawing.Color.LightGray
        Me.txt_find_cust_name.Location = New System.Drawing.Point(187, 48)
        Me.txt_find_cust_name.Name = "txt_find_cust_name"
        Me.txt_find_cust_name.ReadOnly = True
        Me.txt_find_cust_name.Size = New System.Drawing.Size(404, 20)
        Me.txt_find_cust_name.TabIndex = 60
        Me.txt_find_cust_name.TabStop = False
        '
        'txt_find_cust_code
        '
        Me.txt_find_cust_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_find_cust_code.ForeColor = System.Drawing.Color.Black
        Me.txt_find_cust_code.Location = New System.Drawing.Point(88, 48)
        Me.txt_find_cust_code.Name = "txt_find_cust_code"
        Me.txt_find_cust_code.Size = New System.Drawing.Size(96, 20)
        Me.txt_find_cust_code.TabIndex = 58
        Me.txt_find_cust_code.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_object
        '
        Me.lbl_object.AutoSize = True
        Me.lbl_object.Location = New System.Drawing.Point(16, 52)
        Me.lbl_object.Name = "lbl_object"
        Me.lbl_object.Size = New System.Drawing.Size(58, 13)
        Me.lbl_object.TabIndex = 59
        Me.lbl_object.Text = "Cust/Supp"
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button5.Image = Global.PrisaVex.My.Resources.Resources.Printer
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.Location = New System.Drawing.Point(130, 355)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(118, 30)
        Me.Button5.TabIndex = 43
        Me.Button5.Text = "Print Selected"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button5.UseVisualStyleBackColor = True
        '
        'dt_to
        '
        Me.dt_to.Location = New System.Drawing.Point(384, 22)
        Me.dt_to.Name = "dt_to"
        Me.dt_to.Size = New System.Drawing.Size(207, 20)
        Me.dt_to.TabIndex = 42
        '
        'dt_from
        '
        Me.dt_from.Location = New System.Drawing.Point(88, 22)
        Me.dt_from.Name = "dt_from"
        Me.dt_from.Size = New System.Drawing.Size(207, 20)
        Me.dt_from.TabIndex = 41
        '
        'cmb_doc_status
        '
        Me.cmb_doc_status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_doc_status.FormattingEnabled = True
        Me.cmb_doc_status.Items.AddRange(New Object() {"Any", "Open", "Posted", "Deleted"})
        Me.cmb_doc_status.Location = New System.Drawing.Point(595, 22)
        Me.cmb_doc_status.Name = "cmb_doc_status"
        Me.cmb_doc_status.Size = New System.Drawing.Size(104, 21)
        Me.cmb_doc_status.TabIndex = 40
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(323, 26)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(46, 13)
        Me.Label32.TabIndex = 39
        Me.Label32.Text = "To Date"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(16, 26)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(56, 13)
        Me.Label31.TabIndex = 37
        Me.Label31.Text = "From Date"
        '
        'frm_find_document
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 389)
        Me.Controls.Add(Me.GroupBox3)
        Me.KeyPreview = True
        Me.Name = "frm_find_document"
        Me.Text = "Find Documents"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents txt_find_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_find_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents lbl_object As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents dt_to As DateTimePicker
    Friend WithEvents dt_from As DateTimePicker
    Friend WithEvents cmb_doc_status As ComboBox
    Friend WithEvents Label32 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents btn_re_open As Button
End Class
