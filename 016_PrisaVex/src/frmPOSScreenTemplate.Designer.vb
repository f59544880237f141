<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOSScreenTemplate
    Inherits System.Windows.Forms.Form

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
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.btnRestaurantMode = New System.Windows.Forms.Button()
        Me.btnRetailMode = New System.Windows.Forms.Button()
        Me.lblModeValue = New System.Windows.Forms.Label()
        Me.lblModeCaption = New System.Windows.Forms.Label()
        Me.lblScreenTitle = New System.Windows.Forms.Label()
        Me.pnlHost = New System.Windows.Forms.Panel()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(62, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.btnRestaurantMode)
        Me.pnlHeader.Controls.Add(Me.btnRetailMode)
        Me.pnlHeader.Controls.Add(Me.lblModeValue)
        Me.pnlHeader.Controls.Add(Me.lblModeCaption)
        Me.pnlHeader.Controls.Add(Me.lblScreenTitle)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Padding = New System.Windows.Forms.Padding(12)
        Me.pnlHeader.Size = New System.Drawing.Size(1300, 82)
        Me.pnlHeader.TabIndex = 0
        '
        'btnRestaurantMode
        '
        Me.btnRestaurantMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestaurantMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestaurantMode.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnRestaurantMode.ForeColor = System.Drawing.Color.White
        Me.btnRestaurantMode.Location = New System.Drawing.Point(1168, 21)
        Me.btnRestaurantMode.Name = "btnRestaurantMode"
        Me.btnRestaurantMode.Size = New System.Drawing.Size(118, 36)
        Me.btnRestaurantMode.TabIndex = 4
        Me.btnRestaurantMode.Text = "Restaurant"
        Me.btnRestaurantMode.UseVisualStyleBackColor = True
        '
        'btnRetailMode
        '
        Me.btnRetailMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRetailMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRetailMode.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnRetailMode.ForeColor = System.Drawing.Color.White
        Me.btnRetailMode.Location = New System.Drawing.Point(1044, 21)
        Me.btnRetailMode.Name = "btnRetailMode"
        Me.btnRetailMode.Size = New System.Drawing.Size(118, 36)
        Me.btnRetailMode.TabIndex = 3
        Me.btnRetailMode.Text = "Retail"
        Me.btnRetailMode.UseVisualStyleBackColor = True
        '
        'lblModeValue
        '
        Me.lblModeValue.AutoSize = True
        Me.lblModeValue.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblModeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblModeValue.Location = New System.Drawing.Point(118, 45)
        Me.lblModeValue.Name = "lblModeValue"
        Me.lblModeValue.Size = New System.Drawing.Size(47, 19)
        Me.lblModeValue.TabIndex = 2
        Me.lblModeValue.Text = "Retail"
        '
        'lblModeCaption
        '
        Me.lblModeCaption.AutoSize = True
        Me.lblModeCaption.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblModeCaption.ForeColor = System.Drawing.Color.Gainsboro
        Me.lblModeCaption.Location = New System.Drawing.Point(15, 47)
        Me.lblModeCaption.Name = "lblModeCaption"
        Me.lblModeCaption.Size = New System.Drawing.Size(97, 15)
        Me.lblModeCaption.TabIndex = 1
        Me.lblModeCaption.Text = "Current Layout :"
        '
        'lblScreenTitle
        '
        Me.lblScreenTitle.AutoSize = True
        Me.lblScreenTitle.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblScreenTitle.ForeColor = System.Drawing.Color.White
        Me.lblScreenTitle.Location = New System.Drawing.Point(12, 12)
        Me.lblScreenTitle.Name = "lblScreenTitle"
        Me.lblScreenTitle.Size = New System.Drawing.Size(205, 30)
        Me.lblScreenTitle.TabIndex = 0
        Me.lblScreenTitle.Text = "New POS Template"
        '
        'pnlHost
        '
        Me.pnlHost.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.pnlHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlHost.Location = New System.Drawing.Point(0, 82)
        Me.pnlHost.Name = "pnlHost"
        Me.pnlHost.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlHost.Size = New System.Drawing.Size(1300, 658)
        Me.pnlHost.TabIndex = 1
        '
        'frmPOSScreenTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1300, 740)
        Me.Controls.Add(Me.pnlHost)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Name = "frmPOSScreenTemplate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "POS UI Template"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As Panel
    Friend WithEvents btnRestaurantMode As Button
    Friend WithEvents btnRetailMode As Button
    Friend WithEvents lblModeValue As Label
    Friend WithEvents lblModeCaption As Label
    Friend WithEvents lblScreenTitle As Label
    Friend WithEvents pnlHost As Panel
End Class
