<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurchaseOrderRegister_Report_help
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurchaseOrderRegister_Report_help))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.rb = New System.Windows.Forms.RadioButton()
        Me.rm = New System.Windows.Forms.RadioButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.re = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.rn = New System.Windows.Forms.RadioButton()
        Me.NewPanel1 = New PrisaVex.NewPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rc = New System.Windows.Forms.RadioButton()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.NewPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(34, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Find"
        '
        'txtFind
        '
        Me.txtFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFind.Location = New System.Drawing.Point(80, 27)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(347, 20)
        Me.txtFind.TabIndex = 62
        '
        'rb
        '
        Me.rb.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb.BackColor = System.Drawing.Color.Transparent
        Me.rb.BackgroundImage = CType(resources.GetObject("rb.BackgroundImage"), System.Drawing.Image)
        Me.rb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rb.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.rb.FlatAppearance.BorderSize = 2
        Me.rb.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rb.ForeColor = System.Drawing.Color.Black
        Me.rb.Location = New System.Drawing.Point(10, 15)
        Me.rb.Name = "rb"
        Me.rb.Size = New System.Drawing.Size(64, 30)
        Me.rb.TabIndex = 0
        Me.rb.Text = "Begining"
        Me.rb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rb.UseVisualStyleBackColor = False
        '
        'rm
        '
        Me.rm.Appearance = System.Windows.Forms.Appearance.Button
        Me.rm.BackColor = System.Drawing.Color.Transparent
        Me.rm.BackgroundImage = CType(resources.GetObject("rm.BackgroundImage"), System.Drawing.Image)
        Me.rm.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rm.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.rm.FlatAppearance.BorderSize = 2
        Me.rm.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rm.ForeColor = System.Drawing.Color.Black
        Me.rm.Location = New System.Drawing.Point(82, 15)
        Me.rm.Name = "rm"
        Me.rm.Size = New System.Drawing.Size(64, 30)
        Me.rm.TabIndex = 1
        Me.rm.Text = "middle"
        Me.rm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rm.UseVisualStyleBackColor = False
        '
        'DataGridView1
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 108)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 55
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(690, 390)
        Me.DataGridView1.TabIndex = 40
        Me.DataGridView1.TabStop = False
        '
        're
        '
        Me.re.Appearance = System.Windows.Forms.Appearance.Button
        Me.re.BackColor = System.Drawing.Color.Transparent
        Me.re.BackgroundImage = CType(resources.GetObject("re.BackgroundImage"), System.Drawing.Image)
        Me.re.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.re.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.re.FlatAppearance.BorderSize = 2
        Me.re.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.re.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.re.ForeColor = System.Drawing.Color.Black
        Me.re.Location = New System.Drawing.Point(154, 15)
        Me.re.Name = "re"
        Me.re.Size = New System.Drawing.Size(64, 30)
        Me.re.TabIndex = 2
        Me.re.Text = "End"
        Me.re.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.re.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox1.Controls.Add(Me.rb)
        Me.GroupBox1.Controls.Add(Me.rm)
        Me.GroupBox1.Controls.Add(Me.re)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(197, 53)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(233, 49)
        Me.GroupBox1.TabIndex = 64
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search option"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.BackgroundImage = CType(resources.GetObject("btnOK.BackgroundImage"), System.Drawing.Image)
        Me.btnOK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.btnOK.FlatAppearance.BorderSize = 2
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.Location = New System.Drawing.Point(606, 504)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(96, 30)
        Me.btnOK.TabIndex = 68
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'rn
        '
        Me.rn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rn.BackColor = System.Drawing.Color.Transparent
        Me.rn.BackgroundImage = CType(resources.GetObject("rn.BackgroundImage"), System.Drawing.Image)
        Me.rn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rn.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.rn.FlatAppearance.BorderSize = 2
        Me.rn.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rn.ForeColor = System.Drawing.Color.Black
        Me.rn.Location = New System.Drawing.Point(82, 15)
        Me.rn.Name = "rn"
        Me.rn.Size = New System.Drawing.Size(64, 30)
        Me.rn.TabIndex = 1
        Me.rn.Text = "Name"
        Me.rn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rn.UseVisualStyleBackColor = False
        '
        'NewPanel1
        '
        Me.NewPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewPanel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.NewPanel1.BorderWidth = 2
        Me.NewPanel1.Caption = ""
        Me.NewPanel1.CaptionAllign = System.Drawing.StringAlignment.Near
        Me.NewPanel1.CaptionFlageTring = System.Drawing.StringFormatFlags.NoWrap
        Me.NewPanel1.CaptionFont = New System.Drawing.Font("Impact", 20.0!)
        Me.NewPanel1.CaptionForeColor = System.Drawing.Color.RoyalBlue
        Me.NewPanel1.CaptionLocation = New System.Drawing.Point(3, 3)
        Me.NewPanel1.CaptionStringTrimming = System.Drawing.StringTrimming.Character
        Me.NewPanel1.Controls.Add(Me.btnOK)
        Me.NewPanel1.Controls.Add(Me.btnCancel)
        Me.NewPanel1.Controls.Add(Me.GroupBox2)
        Me.NewPanel1.Controls.Add(Me.GroupBox1)
        Me.NewPanel1.Controls.Add(Me.Label1)
        Me.NewPanel1.Controls.Add(Me.txtFind)
        Me.NewPanel1.Controls.Add(Me.DataGridView1)
        Me.NewPanel1.Location = New System.Drawing.Point(4, 4)
        Me.NewPanel1.Name = "NewPanel1"
        Me.NewPanel1.PenColor = System.Drawing.Color.RoyalBlue
        Me.NewPanel1.RoundRectangle = 1.0!
        Me.NewPanel1.ShowCaption = True
        Me.NewPanel1.ShowLine = True
        Me.NewPanel1.Size = New System.Drawing.Size(714, 545)
        Me.NewPanel1.TabIndex = 69
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.btnCancel.FlatAppearance.BorderSize = 2
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(505, 504)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 30)
        Me.btnCancel.TabIndex = 67
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox2.Controls.Add(Me.rn)
        Me.GroupBox2.Controls.Add(Me.rc)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(34, 53)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(157, 49)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Search By"
        '
        'rc
        '
        Me.rc.Appearance = System.Windows.Forms.Appearance.Button
        Me.rc.BackColor = System.Drawing.Color.Transparent
        Me.rc.BackgroundImage = CType(resources.GetObject("rc.BackgroundImage"), System.Drawing.Image)
        Me.rc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rc.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.rc.FlatAppearance.BorderSize = 2
        Me.rc.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rc.ForeColor = System.Drawing.Color.Black
        Me.rc.Location = New System.Drawing.Point(10, 15)
        Me.rc.Name = "rc"
        Me.rc.Size = New System.Drawing.Size(64, 30)
        Me.rc.TabIndex = 0
        Me.rc.Text = "Code"
        Me.rc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rc.UseVisualStyleBackColor = False
        '
        'frmPurchaseOrderRegister_Report_help
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(722, 552)
        Me.Controls.Add(Me.NewPanel1)
        Me.Name = "frmPurchaseOrderRegister_Report_help"
        Me.Text = "Purchase Order Register Report help"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.NewPanel1.ResumeLayout(False)
        Me.NewPanel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents rb As System.Windows.Forms.RadioButton
    Friend WithEvents rm As System.Windows.Forms.RadioButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents re As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rn As System.Windows.Forms.RadioButton
    Friend WithEvents NewPanel1 As PrisaVex.NewPanel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rc As System.Windows.Forms.RadioButton
End Class
