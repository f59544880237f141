<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MyKeys
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.n7 = New System.Windows.Forms.Button()
        Me.n8 = New System.Windows.Forms.Button()
        Me.n9 = New System.Windows.Forms.Button()
        Me.n4 = New System.Windows.Forms.Button()
        Me.n5 = New System.Windows.Forms.Button()
        Me.n6 = New System.Windows.Forms.Button()
        Me.n1 = New System.Windows.Forms.Button()
        Me.n2 = New System.Windows.Forms.Button()
        Me.n3 = New System.Windows.Forms.Button()
        Me.n0 = New System.Windows.Forms.Button()
        Me.nb = New System.Windows.Forms.Button()
        Me.ncom = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 82.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(336, 382)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.n7, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.n8, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.n9, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.n4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.n5, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.n6, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.n1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.n2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.n3, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.n0, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.nb, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ncom, 2, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 4)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(336, 304)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'n7
        '
        Me.n7.AccessibleName = "Number 7"
        Me.n7.BackColor = System.Drawing.Color.White
        Me.n7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n7.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n7.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n7.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n7.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n7.Margin = New System.Windows.Forms.Padding(3)
        Me.n7.Name = "n7"
        Me.n7.TabIndex = 0
        Me.n7.TabStop = False
        Me.n7.Text = "7"
        Me.n7.UseVisualStyleBackColor = False
        '
        'n8
        '
        Me.n8.AccessibleName = "Number 8"
        Me.n8.BackColor = System.Drawing.Color.White
        Me.n8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n8.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n8.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n8.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n8.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n8.Margin = New System.Windows.Forms.Padding(3)
        Me.n8.Name = "n8"
        Me.n8.TabIndex = 1
        Me.n8.TabStop = False
        Me.n8.Text = "8"
        Me.n8.UseVisualStyleBackColor = False
        '
        'n9
        '
        Me.n9.AccessibleName = "Number 9"
        Me.n9.BackColor = System.Drawing.Color.White
        Me.n9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n9.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n9.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n9.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n9.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n9.Margin = New System.Windows.Forms.Padding(3)
        Me.n9.Name = "n9"
        Me.n9.TabIndex = 2
        Me.n9.TabStop = False
        Me.n9.Text = "9"
        Me.n9.UseVisualStyleBackColor = False
        '
        'n4
        '
        Me.n4.AccessibleName = "Number 4"
        Me.n4.BackColor = System.Drawing.Color.White
        Me.n4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n4.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n4.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n4.Margin = New System.Windows.Forms.Padding(3)
        Me.n4.Name = "n4"
        Me.n4.TabIndex = 3
        Me.n4.TabStop = False
        Me.n4.Text = "4"
        Me.n4.UseVisualStyleBackColor = False
        '
        'n5
        '
        Me.n5.AccessibleName = "Number 5"
        Me.n5.BackColor = System.Drawing.Color.White
        Me.n5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n5.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n5.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n5.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n5.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n5.Margin = New System.Windows.Forms.Padding(3)
        Me.n5.Name = "n5"
        Me.n5.TabIndex = 4
        Me.n5.TabStop = False
        Me.n5.Text = "5"
        Me.n5.UseVisualStyleBackColor = False
        '
        'n6
        '
        Me.n6.AccessibleName = "Number 6"
        Me.n6.BackColor = System.Drawing.Color.White
        Me.n6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n6.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n6.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n6.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n6.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n6.Margin = New System.Windows.Forms.Padding(3)
        Me.n6.Name = "n6"
        Me.n6.TabIndex = 5
        Me.n6.TabStop = False
        Me.n6.Text = "6"
        Me.n6.UseVisualStyleBackColor = False
        '
        'n1
        '
        Me.n1.AccessibleName = "Number 1"
        Me.n1.BackColor = System.Drawing.Color.White
        Me.n1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n1.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n1.Margin = New System.Windows.Forms.Padding(3)
        Me.n1.Name = "n1"
        Me.n1.TabIndex = 6
        Me.n1.TabStop = False
        Me.n1.Text = "1"
        Me.n1.UseVisualStyleBackColor = False
        '
        'n2
        '
        Me.n2.AccessibleName = "Number 2"
        Me.n2.BackColor = System.Drawing.Color.White
        Me.n2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n2.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n2.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n2.Margin = New System.Windows.Forms.Padding(3)
        Me.n2.Name = "n2"
        Me.n2.TabIndex = 7
        Me.n2.TabStop = False
        Me.n2.Text = "2"
        Me.n2.UseVisualStyleBackColor = False
        '
        'n3
        '
        Me.n3.AccessibleName = "Number 3"
        Me.n3.BackColor = System.Drawing.Color.White
        Me.n3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n3.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n3.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n3.Margin = New System.Windows.Forms.Padding(3)
        Me.n3.Name = "n3"
        Me.n3.TabIndex = 8
        Me.n3.TabStop = False
        Me.n3.Text = "3"
        Me.n3.UseVisualStyleBackColor = False
        '
        'n0
        '
        Me.n0.AccessibleName = "Number 0"
        Me.n0.BackColor = System.Drawing.Color.White
        Me.n0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.n0.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.n0.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.n0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.n0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n0.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.n0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.n0.Margin = New System.Windows.Forms.Padding(3)
        Me.n0.Name = "n0"
        Me.n0.TabIndex = 9
        Me.n0.TabStop = False
        Me.n0.Text = "0"
        Me.n0.UseVisualStyleBackColor = False
        '
        'nb
        '
        Me.nb.AccessibleDescription = "Remove the previous digit"
        Me.nb.AccessibleName = "Backspace"
        Me.nb.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.nb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.nb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nb.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.nb.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.nb.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.nb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.nb.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold)
        Me.nb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.nb.Margin = New System.Windows.Forms.Padding(3)
        Me.nb.Name = "nb"
        Me.nb.TabIndex = 10
        Me.nb.TabStop = False
        Me.nb.Text = "<-"
        Me.nb.UseVisualStyleBackColor = False
        '
        'ncom
        '
        Me.ncom.AccessibleName = "Decimal separator"
        Me.ncom.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ncom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ncom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ncom.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ncom.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ncom.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ncom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ncom.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold)
        Me.ncom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(3, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.ncom.Margin = New System.Windows.Forms.Padding(3)
        Me.ncom.Name = "ncom"
        Me.ncom.TabIndex = 11
        Me.ncom.TabStop = False
        Me.ncom.Text = "."
        Me.ncom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ncom.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnCancel, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnOK, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 314)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(336, 68)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleName = "Cancel quantity entry"
        Me.btnCancel.BackColor = System.Drawing.Color.White
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(81, Byte), Integer))
        Me.btnCancel.Image = My.Resources.Resources.cancel32
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 6, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.AccessibleName = "Confirm quantity"
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(3, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(161, Byte), Integer))
        Me.btnOK.Image = My.Resources.Resources.agree32
        Me.btnOK.Margin = New System.Windows.Forms.Padding(6, 4, 3, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'MyKeys
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = False
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "MyKeys"
        Me.Size = New System.Drawing.Size(336, 382)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents n8 As Button
    Friend WithEvents n9 As Button
    Friend WithEvents n0 As Button
    Friend WithEvents nb As Button
    Friend WithEvents n7 As Button
    Friend WithEvents n6 As Button
    Friend WithEvents n5 As Button
    Friend WithEvents n4 As Button
    Friend WithEvents n3 As Button
    Friend WithEvents n2 As Button
    Friend WithEvents n1 As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents ncom As Button
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
End Class
