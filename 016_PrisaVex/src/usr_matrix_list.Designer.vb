<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usr_matrix_list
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
        Me.lbl_name = New System.Windows.Forms.Label()
        Me.txt_value = New System.Windows.Forms.TextBox()
        Me.btn_delete = New System.Windows.Forms.Button()
        Me.btn_edit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_name
        '
        Me.lbl_name.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_name.Location = New System.Drawing.Point(39, 0)
        Me.lbl_name.Name = "lbl_name"
        Me.lbl_name.Size = New System.Drawing.Size(87, 44)
        Me.lbl_name.TabIndex = 0
        Me.lbl_name.Text = "Label1"
        Me.lbl_name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_value
        '
        Me.txt_value.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_value.Location = New System.Drawing.Point(126, 0)
        Me.txt_value.Multiline = True
        Me.txt_value.Name = "txt_value"
        Me.txt_value.ReadOnly = True
        Me.txt_value.Size = New System.Drawing.Size(447, 44)
        Me.txt_value.TabIndex = 2
        '
        'btn_delete
        '
        Me.btn_delete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_delete.Image = My.Resources.Resources.delete16
        Me.btn_delete.Location = New System.Drawing.Point(0, 0)
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Size = New System.Drawing.Size(39, 44)
        Me.btn_delete.TabIndex = 3
        Me.btn_delete.Text = "..."
        Me.btn_delete.UseVisualStyleBackColor = True
        '
        'btn_edit
        '
        Me.btn_edit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_edit.Image = My.Resources.Resources.icons8_pin_pad_24
        Me.btn_edit.Location = New System.Drawing.Point(573, 0)
        Me.btn_edit.Name = "btn_edit"
        Me.btn_edit.Size = New System.Drawing.Size(39, 44)
        Me.btn_edit.TabIndex = 4
        Me.btn_edit.UseVisualStyleBackColor = True
        '
        'usr_matrix_list
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txt_value)
        Me.Controls.Add(Me.lbl_name)
        Me.Controls.Add(Me.btn_edit)
        Me.Controls.Add(Me.btn_delete)
        Me.Name = "usr_matrix_list"
        Me.Size = New System.Drawing.Size(612, 44)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbl_name As Label
    Friend WithEvents txt_value As TextBox
    Friend WithEvents btn_delete As Button
    Friend WithEvents btn_edit As Button
End Class
