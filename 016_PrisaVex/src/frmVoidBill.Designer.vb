<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVoidBill
    Inherits PrisaVex.MyFrmStyle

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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnVoidAll = New System.Windows.Forms.Button()
        Me.btnVoidSelected = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnlBill = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = My.Resources.Resources.backgroundTexture
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.btnVoidAll)
        Me.Panel1.Controls.Add(Me.btnVoidSelected)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 595)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1051, 66)
        Me.Panel1.TabIndex = 0
        '
        'btnVoidAll
        '
        Me.btnVoidAll.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnVoidAll.Image = My.Resources.Resources.activate24
        Me.btnVoidAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVoidAll.Location = New System.Drawing.Point(384, 4)
        Me.btnVoidAll.Name = "btnVoidAll"
        Me.btnVoidAll.Size = New System.Drawing.Size(135, 58)
        Me.btnVoidAll.TabIndex = 6
        Me.btnVoidAll.Text = "Void All"
        Me.btnVoidAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVoidAll.UseVisualStyleBackColor = True
        '
        'btnVoidSelected
        '
        Me.btnVoidSelected.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnVoidSelected.Image = My.Resources.Resources.activate24
        Me.btnVoidSelected.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVoidSelected.Location = New System.Drawing.Point(522, 4)
        Me.btnVoidSelected.Name = "btnVoidSelected"
        Me.btnVoidSelected.Size = New System.Drawing.Size(144, 58)
        Me.btnVoidSelected.TabIndex = 6
        Me.btnVoidSelected.Text = "Void Selected"
        Me.btnVoidSelected.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVoidSelected.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.Closeing
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(8, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(119, 58)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Cancel"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Image = My.Resources.Resources.checkx32
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(924, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(119, 58)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Select"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pnlBill
        '
        Me.pnlBill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBill.Location = New System.Drawing.Point(0, 0)
        Me.pnlBill.Name = "pnlBill"
        Me.pnlBill.Size = New System.Drawing.Size(1051, 595)
        Me.pnlBill.TabIndex = 0
        '
        'frmVoidBill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1051, 661)
        Me.Controls.Add(Me.pnlBill)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmVoidBill"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Void Bill"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents pnlBill As Panel
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents btnVoidAll As Button
    Friend WithEvents btnVoidSelected As Button
End Class
