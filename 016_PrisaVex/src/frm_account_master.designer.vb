<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_account_master
    Inherits PrisaVex.MyFrmStyle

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
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSelectAccount = New System.Windows.Forms.Button()
        Me.btn_delete_account = New System.Windows.Forms.Button()
        Me.btn_edit_account = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btn_add_account = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.btn_general_ledger = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_find = New System.Windows.Forms.TextBox()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 100)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(152, 24)
        Me.ToolStripMenuItem2.Text = "Insert Child"
        Me.ToolStripMenuItem2.Visible = False
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(152, 24)
        Me.ToolStripMenuItem3.Text = "Insert Main"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(152, 24)
        Me.DeleteToolStripMenuItem1.Text = "Delete"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSelectAccount)
        Me.Panel1.Controls.Add(Me.btn_delete_account)
        Me.Panel1.Controls.Add(Me.btn_edit_account)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.btn_add_account)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 833)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(8, 6, 8, 6)
        Me.Panel1.Size = New System.Drawing.Size(1017, 49)
        Me.Panel1.TabIndex = 4
        '
        'btnSelectAccount
        '
        Me.btnSelectAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAccount.Image = My.Resources.Resources.NavForward
        Me.btnSelectAccount.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSelectAccount.Location = New System.Drawing.Point(872, 6)
        Me.btnSelectAccount.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSelectAccount.Name = "btnSelectAccount"
        Me.btnSelectAccount.Size = New System.Drawing.Size(141, 38)
        Me.btnSelectAccount.TabIndex = 4
        Me.btnSelectAccount.Text = "Select"
        Me.btnSelectAccount.UseVisualStyleBackColor = True
        AddHandler Me.btnSelectAccount.Click, AddressOf Me.btnSelectAccount_Click_1
        '
        'btn_delete_account
        '
        Me.btn_delete_account.Image = My.Resources.Resources.delete16
        Me.btn_delete_account.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_delete_account.Location = New System.Drawing.Point(4, 6)
        Me.btn_delete_account.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_delete_account.Name = "btn_delete_account"
        Me.btn_delete_account.Size = New System.Drawing.Size(141, 38)
        Me.btn_delete_account.TabIndex = 3
        Me.btn_delete_account.Text = "Delete Account"
        Me.btn_delete_account.UseVisualStyleBackColor = True
        '
        'btn_edit_account
        '
        Me.btn_edit_account.Location = New System.Drawing.Point(314, 6)
        Me.btn_edit_account.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_edit_account.Name = "btn_edit_account"
        Me.btn_edit_account.Size = New System.Drawing.Size(141, 38)
        Me.btn_edit_account.TabIndex = 2
        Me.btn_edit_account.Text = "Edit Account"
        Me.btn_edit_account.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(165, 6)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(141, 38)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Add Sub Group"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'btn_add_account
        '
        Me.btn_add_account.Location = New System.Drawing.Point(463, 6)
        Me.btn_add_account.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_add_account.Name = "btn_add_account"
        Me.btn_add_account.Size = New System.Drawing.Size(141, 38)
        Me.btn_add_account.TabIndex = 0
        Me.btn_add_account.Text = "Add Account"
        Me.btn_add_account.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblResult)
        Me.Panel2.Controls.Add(Me.btn_general_ledger)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txt_find)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(8, 6, 8, 6)
        Me.Panel2.Size = New System.Drawing.Size(1017, 69)
        Me.Panel2.TabIndex = 7
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(464, 28)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(16, 17)
        Me.lblResult.TabIndex = 8
        Me.lblResult.Text = "0"
        '
        'btn_general_ledger
        '
        Me.btn_general_ledger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_general_ledger.Image = My.Resources.Resources.cancelbill24
        Me.btn_general_ledger.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_general_ledger.Location = New System.Drawing.Point(789, 15)
        Me.btn_general_ledger.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_general_ledger.Name = "btn_general_ledger"
        Me.btn_general_ledger.Size = New System.Drawing.Size(212, 39)
        Me.btn_general_ledger.TabIndex = 7
        Me.btn_general_ledger.Text = "General Ledger"
        Me.btn_general_ledger.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 28)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Find"
        '
        'txt_find
        '
        Me.txt_find.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_find.Location = New System.Drawing.Point(76, 25)
        Me.txt_find.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_find.Name = "txt_find"
        Me.txt_find.Size = New System.Drawing.Size(379, 22)
        Me.txt_find.TabIndex = 3
        '
        'pnlGrid
        '
        Me.pnlGrid.BackColor = System.Drawing.Color.White
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.Location = New System.Drawing.Point(0, 69)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(1017, 764)
        Me.pnlGrid.TabIndex = 8
        '
        'frm_account_master
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1017, 882)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frm_account_master"
        Me.Text = "Chart Of Account"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_delete_account As System.Windows.Forms.Button
    Friend WithEvents btn_edit_account As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btn_add_account As System.Windows.Forms.Button
    Friend WithEvents btnSelectAccount As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_find As System.Windows.Forms.TextBox
    Friend WithEvents btn_general_ledger As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents lblResult As System.Windows.Forms.Label
End Class
