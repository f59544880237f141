<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmStockTake
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Label1 = New Label()
        cmb_period = New ComboBox()
        lbl_branch = New Label()
        cmb_branch_master = New ComboBox()
        cmb_inv = New ComboBox()
        Label9 = New Label()
        GroupBox1 = New GroupBox()
        btnNew = New Button()
        DataGridView1 = New DataGridView()
        GroupBox1.SuspendLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(400, 20)
        Label1.Name = "Label1"
        Label1.Size = New Size(49, 17)
        Label1.TabIndex = 93
        Label1.Text = "Period"
        ' 
        ' cmb_period
        ' 
        cmb_period.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_period.FormattingEnabled = True
        cmb_period.Location = New Point(472, 16)
        cmb_period.Name = "cmb_period"
        cmb_period.Size = New Size(371, 24)
        cmb_period.TabIndex = 92
        ' 
        ' lbl_branch
        ' 
        lbl_branch.AutoSize = True
        lbl_branch.Location = New Point(26, 20)
        lbl_branch.Name = "lbl_branch"
        lbl_branch.Size = New Size(53, 17)
        lbl_branch.TabIndex = 91
        lbl_branch.Text = "Branch"
        ' 
        ' cmb_branch_master
        ' 
        cmb_branch_master.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_branch_master.FormattingEnabled = True
        cmb_branch_master.Location = New Point(152, 16)
        cmb_branch_master.Name = "cmb_branch_master"
        cmb_branch_master.Size = New Size(192, 24)
        cmb_branch_master.TabIndex = 90
        ' 
        ' cmb_inv
        ' 
        cmb_inv.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_inv.FormattingEnabled = True
        cmb_inv.Location = New Point(152, 48)
        cmb_inv.Name = "cmb_inv"
        cmb_inv.Size = New Size(192, 24)
        cmb_inv.TabIndex = 89
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New Point(26, 52)
        Label9.Name = "Label9"
        Label9.Size = New Size(62, 17)
        Label9.TabIndex = 88
        Label9.Text = "Location"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox1.Controls.Add(btnNew)
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(cmb_period)
        GroupBox1.Controls.Add(lbl_branch)
        GroupBox1.Controls.Add(cmb_branch_master)
        GroupBox1.Controls.Add(cmb_inv)
        GroupBox1.Controls.Add(Label9)
        GroupBox1.Location = New Point(16, 8)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(1042, 88)
        GroupBox1.TabIndex = 94
        GroupBox1.TabStop = False
        ' 
        ' btnNew
        ' 
        btnNew.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnNew.Image = My.Resources.Resources._new1
        btnNew.ImageAlign = ContentAlignment.MiddleLeft
        btnNew.Location = New Point(856, 16)
        btnNew.Name = "btnNew"
        btnNew.Size = New Size(176, 64)
        btnNew.TabIndex = 94
        btnNew.Text = "New Counting"
        btnNew.UseVisualStyleBackColor = True
        ' 
        ' DataGridView1
        ' 
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        DataGridView1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView1.Location = New Point(16, 112)
        DataGridView1.Name = "DataGridView1"
        DataGridView1.ReadOnly = True
        DataGridView1.RowTemplate.Height = 24
        DataGridView1.Size = New Size(1048, 392)
        DataGridView1.TabIndex = 95
        ' 
        ' frmStockTake
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1075, 522)
        Controls.Add(DataGridView1)
        Controls.Add(GroupBox1)
        Name = "frmStockTake"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Stock Take"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(DataGridView1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents cmb_period As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_branch As Label
    Friend WithEvents cmb_branch_master As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_inv As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents btnNew As Button
End Class
