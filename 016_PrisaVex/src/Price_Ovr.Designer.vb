<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Price_Ovr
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.MyKeys1 = New PrisaVex.MyKeys()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(153, 19)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Please Enter Price"
        '
        'txtFind
        '
        Me.txtFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFind.Font = New System.Drawing.Font("Tahoma", 20.0!)
        Me.txtFind.Location = New System.Drawing.Point(8, 48)
        Me.txtFind.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(272, 48)
        Me.txtFind.TabIndex = 13
        '
        'MyKeys1
        '
        Me.MyKeys1.AllowCancel = True
        Me.MyKeys1.AllowOK = True
        Me.MyKeys1.AutoSize = True
        Me.MyKeys1.BackColor = System.Drawing.Color.Transparent
        Me.MyKeys1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.MyKeys1.Location = New System.Drawing.Point(8, 104)
        Me.MyKeys1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MyKeys1.Name = "MyKeys1"
        Me.MyKeys1.Size = New System.Drawing.Size(280, 328)
        Me.MyKeys1.TabIndex = 34
        '
        'Price_Ovr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(289, 463)
        Me.Controls.Add(Me.MyKeys1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFind)
        Me.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "Price_Ovr"
        Me.Text = "Price Override"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents txtFind As TextBox
    Friend WithEvents MyKeys1 As MyKeys
End Class
