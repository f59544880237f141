<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cus_List_Help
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rd_book_ref = New System.Windows.Forms.RadioButton()
        Me.rd_any = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.rn = New System.Windows.Forms.RadioButton()
        Me.rc = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTFIND = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(613, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(169, 30)
        Me.Button2.TabIndex = 68
        Me.Button2.TabStop = False
        Me.Button2.Text = "KeyBord"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(613, 52)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(169, 30)
        Me.Button1.TabIndex = 67
        Me.Button1.TabStop = False
        Me.Button1.Text = "Add New Customer"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btn_ok
        '
        Me.btn_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ok.BackColor = System.Drawing.SystemColors.Control
        Me.btn_ok.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_ok.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.btn_ok.FlatAppearance.BorderSize = 2
        Me.btn_ok.ForeColor = System.Drawing.Color.Black
        Me.btn_ok.Location = New System.Drawing.Point(686, 404)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(96, 30)
        Me.btn_ok.TabIndex = 66
        Me.btn_ok.Text = "Select"
        Me.btn_ok.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox2.Controls.Add(Me.rd_book_ref)
        Me.GroupBox2.Controls.Add(Me.rd_any)
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.GroupBox2.Controls.Add(Me.rn)
        Me.GroupBox2.Controls.Add(Me.rc)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(13, 38)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(501, 49)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Search By"
        '
        'rd_book_ref
        '
        Me.rd_book_ref.Appearance = System.Windows.Forms.Appearance.Button
        Me.rd_book_ref.BackColor = System.Drawing.Color.Transparent
        Me.rd_book_ref.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rd_book_ref.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.rd_book_ref.FlatAppearance.BorderSize = 2
        Me.rd_book_ref.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rd_book_ref.ForeColor = System.Drawing.Color.Black
        Me.rd_book_ref.Location = New System.Drawing.Point(265, 14)
        Me.rd_book_ref.Name = "rd_book_ref"
        Me.rd_book_ref.Size = New System.Drawing.Size(67, 30)
        Me.rd_book_ref.TabIndex = 4
        Me.rd_book_ref.Tag = "mobile"
        Me.rd_book_ref.Text = "Book Ref."
        Me.rd_book_ref.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rd_book_ref.UseVisualStyleBackColor = False
        '
        'rd_any
        '
        Me.rd_any.Appearance = System.Windows.Forms.Appearance.Button
        Me.rd_any.BackColor = System.Drawing.Color.Transparent
        Me.rd_any.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rd_any.Checked = True
        Me.rd_any.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.rd_any.FlatAppearance.BorderSize = 2
        Me.rd_any.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rd_any.ForeColor = System.Drawing.Color.Black
        Me.rd_any.Location = New System.Drawing.Point(9, 14)
        Me.rd_any.Name = "rd_any"
        Me.rd_any.Size = New System.Drawing.Size(64, 30)
        Me.rd_any.TabIndex = 3
        Me.rd_any.TabStop = True
        Me.rd_any.Tag = "Any"
        Me.rd_any.Text = "Any"
        Me.rd_any.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rd_any.UseVisualStyleBackColor = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Appearance = System.Windows.Forms.Appearance.Button
        Me.RadioButton1.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RadioButton1.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.RadioButton1.FlatAppearance.BorderSize = 2
        Me.RadioButton1.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.RadioButton1.ForeColor = System.Drawing.Color.Black
        Me.RadioButton1.Location = New System.Drawing.Point(201, 14)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(64, 30)
        Me.RadioButton1.TabIndex = 2
        Me.RadioButton1.Tag = "mobile"
        Me.RadioButton1.Text = "Mobile"
        Me.RadioButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'rn
        '
        Me.rn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rn.BackColor = System.Drawing.Color.Transparent
        Me.rn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rn.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.rn.FlatAppearance.BorderSize = 2
        Me.rn.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rn.ForeColor = System.Drawing.Color.Black
        Me.rn.Location = New System.Drawing.Point(137, 14)
        Me.rn.Name = "rn"
        Me.rn.Size = New System.Drawing.Size(64, 30)
        Me.rn.TabIndex = 1
        Me.rn.Tag = "name"
        Me.rn.Text = "Name"
        Me.rn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rn.UseVisualStyleBackColor = False
        '
        'rc
        '
        Me.rc.Appearance = System.Windows.Forms.Appearance.Button
        Me.rc.BackColor = System.Drawing.Color.Transparent
        Me.rc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.rc.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.rc.FlatAppearance.BorderSize = 2
        Me.rc.FlatAppearance.CheckedBackColor = System.Drawing.Color.CornflowerBlue
        Me.rc.ForeColor = System.Drawing.Color.Black
        Me.rc.Location = New System.Drawing.Point(73, 14)
        Me.rc.Name = "rc"
        Me.rc.Size = New System.Drawing.Size(64, 30)
        Me.rc.TabIndex = 0
        Me.rc.Tag = "Code"
        Me.rc.Text = "Code"
        Me.rc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rc.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(17, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 16)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Find"
        '
        'TXTFIND
        '
        Me.TXTFIND.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTFIND.Location = New System.Drawing.Point(72, 12)
        Me.TXTFIND.Name = "TXTFIND"
        Me.TXTFIND.Size = New System.Drawing.Size(347, 20)
        Me.TXTFIND.TabIndex = 62
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 93)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(770, 304)
        Me.DataGridView1.TabIndex = 40
        Me.DataGridView1.TabStop = False
        '
        'btn_close
        '
        Me.btn_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_close.BackColor = System.Drawing.SystemColors.Control
        Me.btn_close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_close.FlatAppearance.BorderColor = System.Drawing.Color.DodgerBlue
        Me.btn_close.FlatAppearance.BorderSize = 2
        Me.btn_close.ForeColor = System.Drawing.Color.Black
        Me.btn_close.Location = New System.Drawing.Point(12, 404)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(96, 30)
        Me.btn_close.TabIndex = 69
        Me.btn_close.Text = "Close"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(479, 9)
        Me.Button3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(128, 24)
        Me.Button3.TabIndex = 70
        Me.Button3.Text = "Re-Calculate Balance"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Cus_List_Help
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 443)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TXTFIND)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Cus_List_Help"
        Me.Text = "Customer List Help"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rc As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTFIND As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents rn As System.Windows.Forms.RadioButton
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents rd_any As System.Windows.Forms.RadioButton
    Friend WithEvents rd_book_ref As System.Windows.Forms.RadioButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
