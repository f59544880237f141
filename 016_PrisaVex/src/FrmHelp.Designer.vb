<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHelp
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rn = New System.Windows.Forms.RadioButton()
        Me.rc = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rb = New System.Windows.Forms.RadioButton()
        Me.rm = New System.Windows.Forms.RadioButton()
        Me.re = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTFIND = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.Button1.FlatAppearance.BorderSize = 2
        Me.Button1.Location = New System.Drawing.Point(310, 430)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 30)
        Me.Button1.TabIndex = 67
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.Button2.FlatAppearance.BorderSize = 2
        Me.Button2.Location = New System.Drawing.Point(411, 430)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 30)
        Me.Button2.TabIndex = 68
        Me.Button2.Text = "Ok"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox2.Controls.Add(Me.rn)
        Me.GroupBox2.Controls.Add(Me.rc)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(12, 39)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(166, 54)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Search By"
        '
        'rn
        '
        Me.rn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rn.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.rn.FlatAppearance.BorderSize = 2
        Me.rn.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rn.ForeColor = System.Drawing.Color.Black
        Me.rn.Location = New System.Drawing.Point(82, 14)
        Me.rn.Name = "rn"
        Me.rn.Size = New System.Drawing.Size(64, 30)
        Me.rn.TabIndex = 1
        Me.rn.Text = "Name"
        Me.rn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rn.UseVisualStyleBackColor = False
        '
        'rc
        '
        Me.rc.Appearance = System.Windows.Forms.Appearance.Button
        Me.rc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rc.Checked = True
        Me.rc.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.rc.FlatAppearance.BorderSize = 2
        Me.rc.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rc.ForeColor = System.Drawing.Color.Black
        Me.rc.Location = New System.Drawing.Point(10, 14)
        Me.rc.Name = "rc"
        Me.rc.Size = New System.Drawing.Size(64, 30)
        Me.rc.TabIndex = 0
        Me.rc.TabStop = True
        Me.rc.Text = "Code"
        Me.rc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rc.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox1.Controls.Add(Me.rb)
        Me.GroupBox1.Controls.Add(Me.rm)
        Me.GroupBox1.Controls.Add(Me.re)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(188, 39)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(319, 54)
        Me.GroupBox1.TabIndex = 64
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search option"
        '
        'rb
        '
        Me.rb.Appearance = System.Windows.Forms.Appearance.Button
        Me.rb.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.rb.FlatAppearance.BorderSize = 2
        Me.rb.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rb.ForeColor = System.Drawing.Color.Black
        Me.rb.Location = New System.Drawing.Point(10, 13)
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
        Me.rm.Checked = True
        Me.rm.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.rm.FlatAppearance.BorderSize = 2
        Me.rm.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rm.ForeColor = System.Drawing.Color.Black
        Me.rm.Location = New System.Drawing.Point(82, 13)
        Me.rm.Name = "rm"
        Me.rm.Size = New System.Drawing.Size(64, 30)
        Me.rm.TabIndex = 1
        Me.rm.TabStop = True
        Me.rm.Text = "middle"
        Me.rm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rm.UseVisualStyleBackColor = False
        '
        're
        '
        Me.re.Appearance = System.Windows.Forms.Appearance.Button
        Me.re.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.re.FlatAppearance.BorderSize = 2
        Me.re.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.re.ForeColor = System.Drawing.Color.Black
        Me.re.Location = New System.Drawing.Point(154, 13)
        Me.re.Name = "re"
        Me.re.Size = New System.Drawing.Size(64, 30)
        Me.re.TabIndex = 2
        Me.re.Text = "End"
        Me.re.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.re.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Find"
        '
        'TXTFIND
        '
        Me.TXTFIND.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTFIND.Location = New System.Drawing.Point(71, 11)
        Me.TXTFIND.Name = "TXTFIND"
        Me.TXTFIND.Size = New System.Drawing.Size(349, 20)
        Me.TXTFIND.TabIndex = 62
        '
        'DataGridView1
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 103)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidth = 55
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(495, 322)
        Me.DataGridView1.TabIndex = 40
        Me.DataGridView1.TabStop = False
        '
        'FrmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(519, 466)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TXTFIND)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmHelp"
        Me.Text = "Items Help"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rn As System.Windows.Forms.RadioButton
    Friend WithEvents rc As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rb As System.Windows.Forms.RadioButton
    Friend WithEvents rm As System.Windows.Forms.RadioButton
    Friend WithEvents re As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTFIND As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
