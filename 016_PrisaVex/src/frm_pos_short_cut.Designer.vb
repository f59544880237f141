<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_pos_short_cut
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
        Me.Usr_pos_shortcut1 = New PrisaVex.usr_pos_shortcut()
        Me.SuspendLayout()
        '
        'Usr_pos_shortcut1
        '
        Me.Usr_pos_shortcut1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Usr_pos_shortcut1.IsEditMode = True
        Me.Usr_pos_shortcut1.Location = New System.Drawing.Point(0, 0)
        Me.Usr_pos_shortcut1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Usr_pos_shortcut1.Name = "Usr_pos_shortcut1"
        Me.Usr_pos_shortcut1.price_list = ""
        Me.Usr_pos_shortcut1.Size = New System.Drawing.Size(1088, 523)
        Me.Usr_pos_shortcut1.TabIndex = 0
        '
        'frm_pos_short_cut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1088, 523)
        Me.Controls.Add(Me.Usr_pos_shortcut1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MinimumSize = New System.Drawing.Size(900, 520)
        Me.Name = "frm_pos_short_cut"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pos Short Cut"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Usr_pos_shortcut1 As usr_pos_shortcut
End Class
