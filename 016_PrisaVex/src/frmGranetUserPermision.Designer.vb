<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGranetUserPermision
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
        Me.rd_user = New System.Windows.Forms.RadioButton()
        Me.rd_card = New System.Windows.Forms.RadioButton()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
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
        Me.ncom = New System.Windows.Forms.Button()
        Me.nb = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnl_user = New System.Windows.Forms.Panel()
        Me.txt_password = New System.Windows.Forms.TextBox()
        Me.txt_id = New System.Windows.Forms.TextBox()
        Me.pnl_card_id = New System.Windows.Forms.Panel()
        Me.txt_card_id = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblPermisionName = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.pnl_user.SuspendLayout()
        Me.pnl_card_id.SuspendLayout()
        Me.SuspendLayout()
        '
        'rd_user
        '
        Me.rd_user.Appearance = System.Windows.Forms.Appearance.Button
        Me.rd_user.Checked = True
        Me.rd_user.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.rd_user.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.rd_user.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.rd_user.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rd_user.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rd_user.Location = New System.Drawing.Point(69, 64)
        Me.rd_user.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_user.Name = "rd_user"
        Me.rd_user.Size = New System.Drawing.Size(177, 41)
        Me.rd_user.TabIndex = 45
        Me.rd_user.TabStop = True
        Me.rd_user.Text = "User ID"
        Me.rd_user.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rd_user.UseVisualStyleBackColor = True
        '
        'rd_card
        '
        Me.rd_card.Appearance = System.Windows.Forms.Appearance.Button
        Me.rd_card.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.rd_card.FlatAppearance.CheckedBackColor = System.Drawing.Color.Silver
        Me.rd_card.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.rd_card.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rd_card.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rd_card.Location = New System.Drawing.Point(240, 64)
        Me.rd_card.Margin = New System.Windows.Forms.Padding(4)
        Me.rd_card.Name = "rd_card"
        Me.rd_card.Size = New System.Drawing.Size(177, 41)
        Me.rd_card.TabIndex = 44
        Me.rd_card.Text = "ID Card"
        Me.rd_card.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rd_card.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.n7)
        Me.FlowLayoutPanel1.Controls.Add(Me.n8)
        Me.FlowLayoutPanel1.Controls.Add(Me.n9)
        Me.FlowLayoutPanel1.Controls.Add(Me.n4)
        Me.FlowLayoutPanel1.Controls.Add(Me.n5)
        Me.FlowLayoutPanel1.Controls.Add(Me.n6)
        Me.FlowLayoutPanel1.Controls.Add(Me.n1)
        Me.FlowLayoutPanel1.Controls.Add(Me.n2)
        Me.FlowLayoutPanel1.Controls.Add(Me.n3)
        Me.FlowLayoutPanel1.Controls.Add(Me.n0)
        Me.FlowLayoutPanel1.Controls.Add(Me.ncom)
        Me.FlowLayoutPanel1.Controls.Add(Me.nb)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(69, 213)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(348, 340)
        Me.FlowLayoutPanel1.TabIndex = 43
        '
        'n7
        '
        Me.n7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n7.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n7.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n7.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n7.Location = New System.Drawing.Point(4, 4)
        Me.n7.Margin = New System.Windows.Forms.Padding(4)
        Me.n7.Name = "n7"
        Me.n7.Padding = New System.Windows.Forms.Padding(4)
        Me.n7.Size = New System.Drawing.Size(108, 76)
        Me.n7.TabIndex = 9
        Me.n7.Text = "7"
        Me.n7.UseVisualStyleBackColor = False
        '
        'n8
        '
        Me.n8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n8.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n8.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n8.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n8.Location = New System.Drawing.Point(120, 4)
        Me.n8.Margin = New System.Windows.Forms.Padding(4)
        Me.n8.Name = "n8"
        Me.n8.Padding = New System.Windows.Forms.Padding(4)
        Me.n8.Size = New System.Drawing.Size(108, 76)
        Me.n8.TabIndex = 10
        Me.n8.Text = "8"
        Me.n8.UseVisualStyleBackColor = False
        '
        'n9
        '
        Me.n9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n9.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n9.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n9.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n9.Location = New System.Drawing.Point(236, 4)
        Me.n9.Margin = New System.Windows.Forms.Padding(4)
        Me.n9.Name = "n9"
        Me.n9.Padding = New System.Windows.Forms.Padding(4)
        Me.n9.Size = New System.Drawing.Size(108, 76)
        Me.n9.TabIndex = 11
        Me.n9.Text = "9"
        Me.n9.UseVisualStyleBackColor = False
        '
        'n4
        '
        Me.n4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n4.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n4.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n4.Location = New System.Drawing.Point(4, 88)
        Me.n4.Margin = New System.Windows.Forms.Padding(4)
        Me.n4.Name = "n4"
        Me.n4.Padding = New System.Windows.Forms.Padding(4)
        Me.n4.Size = New System.Drawing.Size(108, 76)
        Me.n4.TabIndex = 6
        Me.n4.Text = "4"
        Me.n4.UseVisualStyleBackColor = False
        '
        'n5
        '
        Me.n5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n5.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n5.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n5.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n5.Location = New System.Drawing.Point(120, 88)
        Me.n5.Margin = New System.Windows.Forms.Padding(4)
        Me.n5.Name = "n5"
        Me.n5.Padding = New System.Windows.Forms.Padding(4)
        Me.n5.Size = New System.Drawing.Size(108, 76)
        Me.n5.TabIndex = 7
        Me.n5.Text = "5"
        Me.n5.UseVisualStyleBackColor = False
        '
        'n6
        '
        Me.n6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n6.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n6.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n6.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n6.Location = New System.Drawing.Point(236, 88)
        Me.n6.Margin = New System.Windows.Forms.Padding(4)
        Me.n6.Name = "n6"
        Me.n6.Padding = New System.Windows.Forms.Padding(4)
        Me.n6.Size = New System.Drawing.Size(108, 76)
        Me.n6.TabIndex = 8
        Me.n6.Text = "6"
        Me.n6.UseVisualStyleBackColor = False
        '
        'n1
        '
        Me.n1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n1.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n1.Location = New System.Drawing.Point(4, 172)
        Me.n1.Margin = New System.Windows.Forms.Padding(4)
        Me.n1.Name = "n1"
        Me.n1.Padding = New System.Windows.Forms.Padding(4)
        Me.n1.Size = New System.Drawing.Size(108, 76)
        Me.n1.TabIndex = 3
        Me.n1.Text = "1"
        Me.n1.UseVisualStyleBackColor = False
        '
        'n2
        '
        Me.n2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n2.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n2.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n2.Location = New System.Drawing.Point(120, 172)
        Me.n2.Margin = New System.Windows.Forms.Padding(4)
        Me.n2.Name = "n2"
        Me.n2.Padding = New System.Windows.Forms.Padding(4)
        Me.n2.Size = New System.Drawing.Size(108, 76)
        Me.n2.TabIndex = 4
        Me.n2.Text = "2"
        Me.n2.UseVisualStyleBackColor = False
        '
        'n3
        '
        Me.n3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n3.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n3.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n3.Location = New System.Drawing.Point(236, 172)
        Me.n3.Margin = New System.Windows.Forms.Padding(4)
        Me.n3.Name = "n3"
        Me.n3.Padding = New System.Windows.Forms.Padding(4)
        Me.n3.Size = New System.Drawing.Size(108, 76)
        Me.n3.TabIndex = 5
        Me.n3.Text = "3"
        Me.n3.UseVisualStyleBackColor = False
        '
        'n0
        '
        Me.n0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.n0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.n0.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.n0.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.n0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.n0.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.n0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.n0.Location = New System.Drawing.Point(4, 256)
        Me.n0.Margin = New System.Windows.Forms.Padding(4)
        Me.n0.Name = "n0"
        Me.n0.Padding = New System.Windows.Forms.Padding(4)
        Me.n0.Size = New System.Drawing.Size(108, 76)
        Me.n0.TabIndex = 2
        Me.n0.Text = "0"
        Me.n0.UseVisualStyleBackColor = False
        '
        'ncom
        '
        Me.ncom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ncom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ncom.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ncom.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.ncom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ncom.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ncom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ncom.Location = New System.Drawing.Point(120, 256)
        Me.ncom.Margin = New System.Windows.Forms.Padding(4)
        Me.ncom.Name = "ncom"
        Me.ncom.Padding = New System.Windows.Forms.Padding(4)
        Me.ncom.Size = New System.Drawing.Size(108, 76)
        Me.ncom.TabIndex = 1
        Me.ncom.Text = "."
        Me.ncom.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ncom.UseVisualStyleBackColor = False
        '
        'nb
        '
        Me.nb.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.nb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.nb.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.nb.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.nb.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.nb.Font = New System.Drawing.Font("Arial Narrow", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.nb.Image = My.Resources.Resources.BackSpace
        Me.nb.Location = New System.Drawing.Point(236, 256)
        Me.nb.Margin = New System.Windows.Forms.Padding(4)
        Me.nb.Name = "nb"
        Me.nb.Padding = New System.Windows.Forms.Padding(4)
        Me.nb.Size = New System.Drawing.Size(108, 76)
        Me.nb.TabIndex = 0
        Me.nb.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Button2.Image = My.Resources.Resources.Closeing
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(69, 560)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(169, 60)
        Me.Button2.TabIndex = 42
        Me.Button2.Text = "Cancel"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.Button1.Image = My.Resources.Resources.icons8_checked_32
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(248, 560)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(169, 60)
        Me.Button1.TabIndex = 41
        Me.Button1.Text = "Login"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pnl_user
        '
        Me.pnl_user.BackColor = System.Drawing.Color.Transparent
        Me.pnl_user.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnl_user.Controls.Add(Me.txt_password)
        Me.pnl_user.Controls.Add(Me.txt_id)
        Me.pnl_user.Location = New System.Drawing.Point(69, 106)
        Me.pnl_user.Margin = New System.Windows.Forms.Padding(4)
        Me.pnl_user.Name = "pnl_user"
        Me.pnl_user.Size = New System.Drawing.Size(348, 97)
        Me.pnl_user.TabIndex = 40
        Me.pnl_user.TabStop = True
        Me.pnl_user.Visible = False
        '
        'txt_password
        '
        Me.txt_password.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.txt_password.Location = New System.Drawing.Point(8, 52)
        Me.txt_password.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_password.Name = "txt_password"
        Me.txt_password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_password.Size = New System.Drawing.Size(333, 38)
        Me.txt_password.TabIndex = 1
        '
        'txt_id
        '
        Me.txt_id.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.txt_id.Location = New System.Drawing.Point(8, 6)
        Me.txt_id.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_id.Name = "txt_id"
        Me.txt_id.Size = New System.Drawing.Size(333, 38)
        Me.txt_id.TabIndex = 0
        '
        'pnl_card_id
        '
        Me.pnl_card_id.BackColor = System.Drawing.Color.Transparent
        Me.pnl_card_id.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnl_card_id.Controls.Add(Me.txt_card_id)
        Me.pnl_card_id.Controls.Add(Me.Label4)
        Me.pnl_card_id.Location = New System.Drawing.Point(69, 103)
        Me.pnl_card_id.Margin = New System.Windows.Forms.Padding(4)
        Me.pnl_card_id.Name = "pnl_card_id"
        Me.pnl_card_id.Size = New System.Drawing.Size(348, 97)
        Me.pnl_card_id.TabIndex = 46
        Me.pnl_card_id.TabStop = True
        Me.pnl_card_id.Visible = False
        '
        'txt_card_id
        '
        Me.txt_card_id.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.txt_card_id.Location = New System.Drawing.Point(80, 28)
        Me.txt_card_id.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_card_id.Name = "txt_card_id"
        Me.txt_card_id.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_card_id.Size = New System.Drawing.Size(244, 34)
        Me.txt_card_id.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Label4.Location = New System.Drawing.Point(7, 39)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 17)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Card ID"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 17)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Request Permision For:"
        '
        'lblPermisionName
        '
        Me.lblPermisionName.AutoSize = True
        Me.lblPermisionName.Location = New System.Drawing.Point(192, 16)
        Me.lblPermisionName.Name = "lblPermisionName"
        Me.lblPermisionName.Size = New System.Drawing.Size(20, 17)
        Me.lblPermisionName.TabIndex = 48
        Me.lblPermisionName.Text = "..."
        '
        'frmGranetUserPermision
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(495, 634)
        Me.Controls.Add(Me.lblPermisionName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rd_user)
        Me.Controls.Add(Me.rd_card)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.pnl_user)
        Me.Controls.Add(Me.pnl_card_id)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGranetUserPermision"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Grant access permission"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.pnl_user.ResumeLayout(False)
        Me.pnl_user.PerformLayout()
        Me.pnl_card_id.ResumeLayout(False)
        Me.pnl_card_id.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rd_user As RadioButton
    Friend WithEvents rd_card As RadioButton
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents n7 As Button
    Friend WithEvents n8 As Button
    Friend WithEvents n9 As Button
    Friend WithEvents n4 As Button
    Friend WithEvents n5 As Button
    Friend WithEvents n6 As Button
    Friend WithEvents n1 As Button
    Friend WithEvents n2 As Button
    Friend WithEvents n3 As Button
    Friend WithEvents n0 As Button
    Friend WithEvents ncom As Button
    Friend WithEvents nb As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents pnl_user As Panel
    Friend WithEvents txt_password As TextBox
    Friend WithEvents txt_id As TextBox
    Friend WithEvents pnl_card_id As Panel
    Friend WithEvents txt_card_id As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblPermisionName As Label
End Class
