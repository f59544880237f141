<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usr_document_status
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chk_deleted = New System.Windows.Forms.CheckBox()
        Me.chk_post = New System.Windows.Forms.CheckBox()
        Me.chk_open = New System.Windows.Forms.CheckBox()
        Me.chk_all = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chk_deleted)
        Me.GroupBox2.Controls.Add(Me.chk_post)
        Me.GroupBox2.Controls.Add(Me.chk_open)
        Me.GroupBox2.Controls.Add(Me.chk_all)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(396, 57)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Document Status"
        '
        'chk_deleted
        '
        Me.chk_deleted.AutoSize = True
        Me.chk_deleted.Location = New System.Drawing.Point(253, 21)
        Me.chk_deleted.Name = "chk_deleted"
        Me.chk_deleted.Size = New System.Drawing.Size(63, 17)
        Me.chk_deleted.TabIndex = 3
        Me.chk_deleted.Text = "Deleted"
        Me.chk_deleted.UseVisualStyleBackColor = True
        '
        'chk_post
        '
        Me.chk_post.AutoSize = True
        Me.chk_post.Checked = True
        Me.chk_post.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_post.Location = New System.Drawing.Point(174, 21)
        Me.chk_post.Name = "chk_post"
        Me.chk_post.Size = New System.Drawing.Size(47, 17)
        Me.chk_post.TabIndex = 2
        Me.chk_post.Text = "Post"
        Me.chk_post.UseVisualStyleBackColor = True
        '
        'chk_open
        '
        Me.chk_open.AutoSize = True
        Me.chk_open.Location = New System.Drawing.Point(90, 21)
        Me.chk_open.Name = "chk_open"
        Me.chk_open.Size = New System.Drawing.Size(52, 17)
        Me.chk_open.TabIndex = 1
        Me.chk_open.Text = "Open"
        Me.chk_open.UseVisualStyleBackColor = True
        '
        'chk_all
        '
        Me.chk_all.AutoSize = True
        Me.chk_all.Location = New System.Drawing.Point(21, 21)
        Me.chk_all.Name = "chk_all"
        Me.chk_all.Size = New System.Drawing.Size(37, 17)
        Me.chk_all.TabIndex = 0
        Me.chk_all.Text = "All"
        Me.chk_all.UseVisualStyleBackColor = True
        '
        'usr_document_status
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "usr_document_status"
        Me.Size = New System.Drawing.Size(396, 57)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_deleted As System.Windows.Forms.CheckBox
    Friend WithEvents chk_post As System.Windows.Forms.CheckBox
    Friend WithEvents chk_open As System.Windows.Forms.CheckBox
    Friend WithEvents chk_all As System.Windows.Forms.CheckBox

End Class
