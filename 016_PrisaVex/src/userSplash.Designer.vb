<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class userSplash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(userSplash))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplashFallbackLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_zatca = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Panel1.SuspendLayout()
        Me.SplashFallbackLayout.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplashFallbackLayout)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(366, 516)
        Me.Panel1.TabIndex = 0
        '
        'SplashFallbackLayout
        '
        Me.SplashFallbackLayout.BackColor = System.Drawing.Color.White
        Me.SplashFallbackLayout.ColumnCount = 1
        Me.SplashFallbackLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.SplashFallbackLayout.Controls.Add(Me.PictureBox1, 0, 1)
        Me.SplashFallbackLayout.Controls.Add(Me.lbl_zatca, 0, 2)
        Me.SplashFallbackLayout.Controls.Add(Me.LinkLabel1, 0, 3)
        Me.SplashFallbackLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplashFallbackLayout.Location = New System.Drawing.Point(0, 0)
        Me.SplashFallbackLayout.Margin = New System.Windows.Forms.Padding(2)
        Me.SplashFallbackLayout.Name = "SplashFallbackLayout"
        Me.SplashFallbackLayout.Padding = New System.Windows.Forms.Padding(27)
        Me.SplashFallbackLayout.RowCount = 5
        Me.SplashFallbackLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        Me.SplashFallbackLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.SplashFallbackLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 64.0!))
        Me.SplashFallbackLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.SplashFallbackLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.SplashFallbackLayout.Size = New System.Drawing.Size(366, 516)
        Me.SplashFallbackLayout.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.ZATCALogo
        Me.PictureBox1.Location = New System.Drawing.Point(29, 78)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(308, 116)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lbl_zatca
        '
        Me.lbl_zatca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_zatca.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_zatca.Location = New System.Drawing.Point(29, 196)
        Me.lbl_zatca.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_zatca.Name = "lbl_zatca"
        Me.lbl_zatca.Padding = New System.Windows.Forms.Padding(14)
        Me.lbl_zatca.Size = New System.Drawing.Size(308, 198)
        Me.lbl_zatca.TabIndex = 1
        Me.lbl_zatca.Text = resources.GetString("lbl_zatca.Text")
        Me.lbl_zatca.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LinkLabel1.Location = New System.Drawing.Point(29, 394)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(308, 32)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.vendor.example"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'userSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "userSplash"
        Me.Size = New System.Drawing.Size(366, 516)
        Me.Panel1.ResumeLayout(False)
        Me.SplashFallbackLayout.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

Friend WithEvents Panel1 As Panel
Friend WithEvents SplashFallbackLayout As TableLayoutPanel
Friend WithEvents PictureBox1 As PictureBox
Friend WithEvents lbl_zatca As Label
Friend WithEvents LinkLabel1 As LinkLabel
End Class
