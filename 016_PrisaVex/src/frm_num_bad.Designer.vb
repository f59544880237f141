<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_num_bad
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
        Me.n8 = New System.Windows.Forms.Button()
        Me.n9 = New System.Windows.Forms.Button()
        Me.n0 = New System.Windows.Forms.Button()
        Me.nb = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.n7 = New System.Windows.Forms.Button()
        Me.n6 = New System.Windows.Forms.Button()
        Me.n5 = New System.Windows.Forms.Button()
        Me.n4 = New System.Windows.Forms.Button()
        Me.n3 = New System.Windows.Forms.Button()
        Me.n2 = New System.Windows.Forms.Button()
        Me.n1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'n8
        '
        Me.n8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n8.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n8.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n8.Location = New System.Drawing.Point(115, 69)
        Me.n8.Margin = New System.Windows.Forms.Padding(4)
        Me.n8.Name = "n8"
        Me.n8.Size = New System.Drawing.Size(101, 63)
        Me.n8.TabIndex = 61
        Me.n8.Text = "8"
        Me.n8.UseVisualStyleBackColor = False
        '
        'n9
        '
        Me.n9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n9.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n9.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n9.Location = New System.Drawing.Point(219, 69)
        Me.n9.Margin = New System.Windows.Forms.Padding(4)
        Me.n9.Name = "n9"
        Me.n9.Size = New System.Drawing.Size(101, 63)
        Me.n9.TabIndex = 60
        Me.n9.Text = "9"
        Me.n9.UseVisualStyleBackColor = False
        '
        'n0
        '
        Me.n0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n0.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n0.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n0.Location = New System.Drawing.Point(11, 265)
        Me.n0.Margin = New System.Windows.Forms.Padding(4)
        Me.n0.Name = "n0"
        Me.n0.Size = New System.Drawing.Size(101, 63)
        Me.n0.TabIndex = 59
        Me.n0.Text = "0"
        Me.n0.UseVisualStyleBackColor = False
        '
        'nb
        '
        Me.nb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.nb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.nb.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.nb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.nb.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.nb.Location = New System.Drawing.Point(219, 265)
        Me.nb.Margin = New System.Windows.Forms.Padding(4)
        Me.nb.Name = "nb"
        Me.nb.Size = New System.Drawing.Size(101, 63)
        Me.nb.TabIndex = 57
        Me.nb.Text = "<<<"
        Me.nb.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Button2.Image = My.Resources.Resources.cancel32
        Me.Button2.Location = New System.Drawing.Point(11, 331)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(101, 63)
        Me.Button2.TabIndex = 55
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Button1.Image = My.Resources.Resources.agree32
        Me.Button1.Location = New System.Drawing.Point(219, 331)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(101, 63)
        Me.Button1.TabIndex = 56
        Me.Button1.Tag = "OK"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'n7
        '
        Me.n7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n7.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n7.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n7.Location = New System.Drawing.Point(11, 69)
        Me.n7.Margin = New System.Windows.Forms.Padding(4)
        Me.n7.Name = "n7"
        Me.n7.Size = New System.Drawing.Size(101, 63)
        Me.n7.TabIndex = 54
        Me.n7.Text = "7"
        Me.n7.UseVisualStyleBackColor = False
        '
        'n6
        '
        Me.n6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n6.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n6.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n6.Location = New System.Drawing.Point(219, 134)
        Me.n6.Margin = New System.Windows.Forms.Padding(4)
        Me.n6.Name = "n6"
        Me.n6.Size = New System.Drawing.Size(101, 63)
        Me.n6.TabIndex = 53
        Me.n6.Text = "6"
        Me.n6.UseVisualStyleBackColor = False
        '
        'n5
        '
        Me.n5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n5.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n5.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n5.Location = New System.Drawing.Point(115, 134)
        Me.n5.Margin = New System.Windows.Forms.Padding(4)
        Me.n5.Name = "n5"
        Me.n5.Size = New System.Drawing.Size(101, 63)
        Me.n5.TabIndex = 52
        Me.n5.Text = "5"
        Me.n5.UseVisualStyleBackColor = False
        '
        'n4
        '
        Me.n4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n4.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n4.Location = New System.Drawing.Point(11, 134)
        Me.n4.Margin = New System.Windows.Forms.Padding(4)
        Me.n4.Name = "n4"
        Me.n4.Size = New System.Drawing.Size(101, 63)
        Me.n4.TabIndex = 51
        Me.n4.Text = "4"
        Me.n4.UseVisualStyleBackColor = False
        '
        'n3
        '
        Me.n3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n3.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n3.Location = New System.Drawing.Point(219, 199)
        Me.n3.Margin = New System.Windows.Forms.Padding(4)
        Me.n3.Name = "n3"
        Me.n3.Size = New System.Drawing.Size(101, 63)
        Me.n3.TabIndex = 50
        Me.n3.Text = "3"
        Me.n3.UseVisualStyleBackColor = False
        '
        'n2
        '
        Me.n2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n2.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n2.Location = New System.Drawing.Point(115, 199)
        Me.n2.Margin = New System.Windows.Forms.Padding(4)
        Me.n2.Name = "n2"
        Me.n2.Size = New System.Drawing.Size(101, 63)
        Me.n2.TabIndex = 49
        Me.n2.Text = "2"
        Me.n2.UseVisualStyleBackColor = False
        '
        'n1
        '
        Me.n1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n1.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.n1.Location = New System.Drawing.Point(11, 199)
        Me.n1.Margin = New System.Windows.Forms.Padding(4)
        Me.n1.Name = "n1"
        Me.n1.Size = New System.Drawing.Size(101, 63)
        Me.n1.TabIndex = 48
        Me.n1.Text = "1"
        Me.n1.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(11, 15)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(308, 45)
        Me.TextBox1.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(144, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.Button3.Location = New System.Drawing.Point(115, 265)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(101, 63)
        Me.Button3.TabIndex = 62
        Me.Button3.Text = "."
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button3.UseVisualStyleBackColor = False
        '
        'frm_num_bad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 409)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.n8)
        Me.Controls.Add(Me.n9)
        Me.Controls.Add(Me.n0)
        Me.Controls.Add(Me.nb)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.n7)
        Me.Controls.Add(Me.n6)
        Me.Controls.Add(Me.n5)
        Me.Controls.Add(Me.n4)
        Me.Controls.Add(Me.n3)
        Me.Controls.Add(Me.n2)
        Me.Controls.Add(Me.n1)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_num_bad"
        Me.Text = "Num.Bad"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents n8 As System.Windows.Forms.Button
    Friend WithEvents n9 As System.Windows.Forms.Button
    Friend WithEvents n0 As System.Windows.Forms.Button
    Friend WithEvents nb As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents n7 As System.Windows.Forms.Button
    Friend WithEvents n6 As System.Windows.Forms.Button
    Friend WithEvents n5 As System.Windows.Forms.Button
    Friend WithEvents n4 As System.Windows.Forms.Button
    Friend WithEvents n3 As System.Windows.Forms.Button
    Friend WithEvents n2 As System.Windows.Forms.Button
    Friend WithEvents n1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
