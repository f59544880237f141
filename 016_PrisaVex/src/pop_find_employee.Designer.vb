<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pop_find_employee
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        btn_ok = New Button()
        GroupBox2 = New GroupBox()
        rd_any = New RadioButton()
        RadioButton1 = New RadioButton()
        rn = New RadioButton()
        rc = New RadioButton()
        Label1 = New Label()
        TXTFIND = New TextBox()
        DataGridView1 = New DataGridView()
        btn_close = New Button()
        GroupBox2.SuspendLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' btn_ok
        ' 
        btn_ok.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btn_ok.BackColor = SystemColors.Control
        btn_ok.BackgroundImageLayout = ImageLayout.Stretch
        btn_ok.FlatAppearance.BorderColor = Color.DodgerBlue
        btn_ok.FlatAppearance.BorderSize = 2
        btn_ok.ForeColor = Color.Black
        btn_ok.Location = New Point(638, 404)
        btn_ok.Name = "btn_ok"
        btn_ok.Size = New Size(96, 30)
        btn_ok.TabIndex = 66
        btn_ok.Text = "Select"
        btn_ok.UseVisualStyleBackColor = False
        ' 
        ' GroupBox2
        ' 
        GroupBox2.BackColor = Color.Transparent
        GroupBox2.BackgroundImageLayout = ImageLayout.Stretch
        GroupBox2.Controls.Add(rd_any)
        GroupBox2.Controls.Add(RadioButton1)
        GroupBox2.Controls.Add(rn)
        GroupBox2.Controls.Add(rc)
        GroupBox2.ForeColor = Color.Black
        GroupBox2.Location = New Point(72, 38)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(347, 49)
        GroupBox2.TabIndex = 65
        GroupBox2.TabStop = False
        GroupBox2.Text = "Search By"
        ' 
        ' rd_any
        ' 
        rd_any.Appearance = Appearance.Button
        rd_any.BackColor = Color.Transparent
        rd_any.BackgroundImageLayout = ImageLayout.Stretch
        rd_any.Checked = True
        rd_any.FlatAppearance.BorderColor = Color.Blue
        rd_any.FlatAppearance.BorderSize = 2
        rd_any.FlatAppearance.CheckedBackColor = Color.CornflowerBlue
        rd_any.ForeColor = Color.Black
        rd_any.Location = New Point(9, 14)
        rd_any.Name = "rd_any"
        rd_any.Size = New Size(80, 30)
        rd_any.TabIndex = 3
        rd_any.TabStop = True
        rd_any.Tag = "Any"
        rd_any.Text = "Any"
        rd_any.TextAlign = ContentAlignment.MiddleCenter
        rd_any.UseVisualStyleBackColor = False
        ' 
        ' RadioButton1
        ' 
        RadioButton1.Appearance = Appearance.Button
        RadioButton1.BackColor = Color.Transparent
        RadioButton1.BackgroundImageLayout = ImageLayout.Stretch
        RadioButton1.FlatAppearance.BorderColor = Color.Blue
        RadioButton1.FlatAppearance.BorderSize = 2
        RadioButton1.FlatAppearance.CheckedBackColor = Color.CornflowerBlue
        RadioButton1.ForeColor = Color.Black
        RadioButton1.Location = New Point(249, 14)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New Size(80, 30)
        RadioButton1.TabIndex = 2
        RadioButton1.Tag = "mobile"
        RadioButton1.Text = "CPR"
        RadioButton1.TextAlign = ContentAlignment.MiddleCenter
        RadioButton1.UseVisualStyleBackColor = False
        ' 
        ' rn
        ' 
        rn.Appearance = Appearance.Button
        rn.BackColor = Color.Transparent
        rn.BackgroundImageLayout = ImageLayout.Stretch
        rn.FlatAppearance.BorderColor = Color.Blue
        rn.FlatAppearance.BorderSize = 2
        rn.FlatAppearance.CheckedBackColor = Color.CornflowerBlue
        rn.ForeColor = Color.Black
        rn.Location = New Point(169, 14)
        rn.Name = "rn"
        rn.Size = New Size(80, 30)
        rn.TabIndex = 1
        rn.Tag = "name"
        rn.Text = "Name"
        rn.TextAlign = ContentAlignment.MiddleCenter
        rn.UseVisualStyleBackColor = False
        ' 
        ' rc
        ' 
        rc.Appearance = Appearance.Button
        rc.BackColor = Color.Transparent
        rc.BackgroundImageLayout = ImageLayout.Stretch
        rc.FlatAppearance.BorderColor = Color.Blue
        rc.FlatAppearance.BorderSize = 2
        rc.FlatAppearance.CheckedBackColor = Color.CornflowerBlue
        rc.ForeColor = Color.Black
        rc.Location = New Point(89, 14)
        rc.Name = "rc"
        rc.Size = New Size(80, 30)
        rc.TabIndex = 0
        rc.Tag = "Code"
        rc.Text = "Emp No"
        rc.TextAlign = ContentAlignment.MiddleCenter
        rc.UseVisualStyleBackColor = False
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.BackColor = Color.Transparent
        Label1.ForeColor = Color.Black
        Label1.Location = New Point(17, 16)
        Label1.Name = "Label1"
        Label1.Size = New Size(27, 13)
        Label1.TabIndex = 63
        Label1.Text = "Find"
        ' 
        ' TXTFIND
        ' 
        TXTFIND.ForeColor = SystemColors.WindowText
        TXTFIND.Location = New Point(72, 12)
        TXTFIND.Name = "TXTFIND"
        TXTFIND.Size = New Size(347, 20)
        TXTFIND.TabIndex = 62
        ' 
        ' DataGridView1
        ' 
        DataGridViewCellStyle2.BackColor = Color.FromArgb(CByte(224), CByte(224), CByte(224))
        DataGridViewCellStyle2.ForeColor = Color.Black
        DataGridViewCellStyle2.SelectionBackColor = SystemColors.Info
        DataGridViewCellStyle2.SelectionForeColor = Color.FromArgb(CByte(64), CByte(64), CByte(64))
        DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        DataGridView1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView1.Location = New Point(12, 93)
        DataGridView1.Name = "DataGridView1"
        DataGridView1.ReadOnly = True
        DataGridView1.RowTemplate.Height = 25
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.Size = New Size(722, 304)
        DataGridView1.TabIndex = 40
        DataGridView1.TabStop = False
        ' 
        ' btn_close
        ' 
        btn_close.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        btn_close.BackColor = SystemColors.Control
        btn_close.BackgroundImageLayout = ImageLayout.Stretch
        btn_close.FlatAppearance.BorderColor = Color.DodgerBlue
        btn_close.FlatAppearance.BorderSize = 2
        btn_close.ForeColor = Color.Black
        btn_close.Location = New Point(12, 404)
        btn_close.Name = "btn_close"
        btn_close.Size = New Size(96, 30)
        btn_close.TabIndex = 69
        btn_close.Text = "Close"
        btn_close.UseVisualStyleBackColor = False
        ' 
        ' pop_find_employee
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(746, 443)
        Controls.Add(btn_close)
        Controls.Add(Label1)
        Controls.Add(btn_ok)
        Controls.Add(DataGridView1)
        Controls.Add(GroupBox2)
        Controls.Add(TXTFIND)
        MinimizeBox = False
        Name = "pop_find_employee"
        Text = "Find Employee"
        GroupBox2.ResumeLayout(False)
        CType(DataGridView1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents btn_ok As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rc As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents TXTFIND As TextBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents rn As RadioButton
    Friend WithEvents btn_close As Button
    Friend WithEvents rd_any As RadioButton
End Class
