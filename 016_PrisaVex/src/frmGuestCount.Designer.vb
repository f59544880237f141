<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGuestCount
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
        Me.pnl_card_id = New System.Windows.Forms.Panel()
        Me.txtGuestCount = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MyKeys1 = New PrisaVex.MyKeys()
        Me.pnl_card_id.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_card_id
        '
        Me.pnl_card_id.BackColor = System.Drawing.Color.Transparent
        Me.pnl_card_id.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnl_card_id.Controls.Add(Me.txtGuestCount)
        Me.pnl_card_id.Location = New System.Drawing.Point(13, 61)
        Me.pnl_card_id.Margin = New System.Windows.Forms.Padding(4)
        Me.pnl_card_id.Name = "pnl_card_id"
        Me.pnl_card_id.Size = New System.Drawing.Size(348, 51)
        Me.pnl_card_id.TabIndex = 48
        Me.pnl_card_id.TabStop = True
        '
        'txtGuestCount
        '
        Me.txtGuestCount.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.txtGuestCount.Location = New System.Drawing.Point(8, 8)
        Me.txtGuestCount.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGuestCount.Name = "txtGuestCount"
        Me.txtGuestCount.Size = New System.Drawing.Size(328, 38)
        Me.txtGuestCount.TabIndex = 0
        Me.txtGuestCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label4.Location = New System.Drawing.Point(24, 24)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(164, 17)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "How Many Guest Count ?"
        '
        'MyKeys1
        '
        Me.MyKeys1.AutoSize = True
        Me.MyKeys1.BackColor = System.Drawing.Color.Transparent
        Me.MyKeys1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.MyKeys1.Location = New System.Drawing.Point(47, 128)
        Me.MyKeys1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MyKeys1.Name = "MyKeys1"
        Me.MyKeys1.Size = New System.Drawing.Size(281, 322)
        Me.MyKeys1.TabIndex = 49
        '
        'frmGuestCount
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(375, 478)
        Me.Controls.Add(Me.MyKeys1)
        Me.Controls.Add(Me.pnl_card_id)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGuestCount"
        Me.Text = "Enter Table Guest Count"
        Me.pnl_card_id.ResumeLayout(False)
        Me.pnl_card_id.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnl_card_id As Panel
    Friend WithEvents txtGuestCount As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents MyKeys1 As MyKeys
End Class
