<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class login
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(login))
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.LoginPanel = New System.Windows.Forms.Panel()
        Me.LoginContentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.lblSubtitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.ModePanel = New System.Windows.Forms.TableLayoutPanel()
        Me.rd_user = New System.Windows.Forms.RadioButton()
        Me.rd_card = New System.Windows.Forms.RadioButton()
        Me.CredentialHost = New System.Windows.Forms.Panel()
        Me.pnl_user = New System.Windows.Forms.Panel()
        Me.UserFieldsGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me.pnl_card_id = New System.Windows.Forms.Panel()
        Me.CardFieldsGrid = New MaxBootstrapWinFormsControls.usrBsFormGrid()
        Me.KeypadLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.btnKey7 = New System.Windows.Forms.Button()
        Me.btnKey8 = New System.Windows.Forms.Button()
        Me.btnKey9 = New System.Windows.Forms.Button()
        Me.btnKey4 = New System.Windows.Forms.Button()
        Me.btnKey5 = New System.Windows.Forms.Button()
        Me.btnKey6 = New System.Windows.Forms.Button()
        Me.btnKey1 = New System.Windows.Forms.Button()
        Me.btnKey2 = New System.Windows.Forms.Button()
        Me.btnKey3 = New System.Windows.Forms.Button()
        Me.btnKey0 = New System.Windows.Forms.Button()
        Me.btnKeyDecimal = New System.Windows.Forms.Button()
        Me.btnKeyBackspace = New System.Windows.Forms.Button()
        Me.ActionsLayout = New System.Windows.Forms.FlowLayoutPanel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.FooterLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCheckUpdate = New System.Windows.Forms.Button()
        Me.FooterBrandLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.lbl_version = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.UserSplash1 = New PrisaVex.userSplash()
        Me.txt_id = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txt_password = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txt_card_id = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.MainLayout.SuspendLayout()
        Me.LoginPanel.SuspendLayout()
        Me.LoginContentLayout.SuspendLayout()
        Me.HeaderPanel.SuspendLayout()
        Me.ModePanel.SuspendLayout()
        Me.CredentialHost.SuspendLayout()
        Me.pnl_user.SuspendLayout()
        Me.pnl_card_id.SuspendLayout()
        Me.KeypadLayout.SuspendLayout()
        Me.ActionsLayout.SuspendLayout()
        Me.FooterLayout.SuspendLayout()
        Me.FooterBrandLayout.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.ColumnCount = 12
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.766917!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.774436!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.MainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.MainLayout.Controls.Add(Me.LoginPanel, 0, 0)
        Me.MainLayout.Controls.Add(Me.Panel1, 6, 0)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Margin = New System.Windows.Forms.Padding(2)
        Me.MainLayout.Name = "MainLayout"
        Me.MainLayout.Padding = New System.Windows.Forms.Padding(19)
        Me.MainLayout.RowCount = 1
        Me.MainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayout.Size = New System.Drawing.Size(895, 608)
        Me.MainLayout.TabIndex = 0
        '
        'LoginPanel
        '
        Me.LoginPanel.BackColor = System.Drawing.Color.White
        Me.MainLayout.SetColumnSpan(Me.LoginPanel, 6)
        Me.LoginPanel.Controls.Add(Me.LoginContentLayout)
        Me.LoginPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginPanel.Location = New System.Drawing.Point(19, 19)
        Me.LoginPanel.Margin = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.LoginPanel.MinimumSize = New System.Drawing.Size(300, 0)
        Me.LoginPanel.Name = "LoginPanel"
        Me.LoginPanel.Padding = New System.Windows.Forms.Padding(18)
        Me.LoginPanel.Size = New System.Drawing.Size(401, 570)
        Me.LoginPanel.TabIndex = 0
        '
        'LoginContentLayout
        '
        Me.LoginContentLayout.ColumnCount = 12
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.LoginContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333337!))
        Me.LoginContentLayout.Controls.Add(Me.HeaderPanel, 0, 0)
        Me.LoginContentLayout.Controls.Add(Me.ModePanel, 0, 1)
        Me.LoginContentLayout.Controls.Add(Me.CredentialHost, 0, 2)
        Me.LoginContentLayout.Controls.Add(Me.KeypadLayout, 0, 3)
        Me.LoginContentLayout.Controls.Add(Me.ActionsLayout, 0, 4)
        Me.LoginContentLayout.Controls.Add(Me.FooterLayout, 0, 5)
        Me.LoginContentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoginContentLayout.Location = New System.Drawing.Point(18, 18)
        Me.LoginContentLayout.Margin = New System.Windows.Forms.Padding(2)
        Me.LoginContentLayout.Name = "LoginContentLayout"
        Me.LoginContentLayout.RowCount = 6
        Me.LoginContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 68.0!))
        Me.LoginContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.LoginContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 116.0!))
        Me.LoginContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LoginContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.LoginContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.LoginContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LoginContentLayout.Size = New System.Drawing.Size(365, 534)
        Me.LoginContentLayout.TabIndex = 0
        '
        'HeaderPanel
        '
        Me.LoginContentLayout.SetColumnSpan(Me.HeaderPanel, 12)
        Me.HeaderPanel.Controls.Add(Me.lblSubtitle)
        Me.HeaderPanel.Controls.Add(Me.lblTitle)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.HeaderPanel.Name = "HeaderPanel"
        Me.HeaderPanel.Size = New System.Drawing.Size(365, 62)
        Me.HeaderPanel.TabIndex = 0
        '
        'lblSubtitle
        '
        Me.lblSubtitle.AutoEllipsis = True
        Me.lblSubtitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSubtitle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubtitle.Location = New System.Drawing.Point(0, 34)
        Me.lblSubtitle.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSubtitle.Name = "lblSubtitle"
        Me.lblSubtitle.Size = New System.Drawing.Size(365, 22)
        Me.lblSubtitle.TabIndex = 1
        Me.lblSubtitle.Text = "Secure operator access"
        Me.lblSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(365, 34)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "PrisaVex Login"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ModePanel
        '
        Me.ModePanel.ColumnCount = 2
        Me.LoginContentLayout.SetColumnSpan(Me.ModePanel, 12)
        Me.ModePanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ModePanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.ModePanel.Controls.Add(Me.rd_user, 0, 0)
        Me.ModePanel.Controls.Add(Me.rd_card, 1, 0)
        Me.ModePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ModePanel.Location = New System.Drawing.Point(0, 68)
        Me.ModePanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.ModePanel.Name = "ModePanel"
        Me.ModePanel.Padding = New System.Windows.Forms.Padding(3)
        Me.ModePanel.RowCount = 1
        Me.ModePanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.ModePanel.Size = New System.Drawing.Size(365, 34)
        Me.ModePanel.TabIndex = 1
        '
        'rd_user
        '
        Me.rd_user.Appearance = System.Windows.Forms.Appearance.Button
        Me.rd_user.Checked = True
        Me.rd_user.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rd_user.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rd_user.Location = New System.Drawing.Point(3, 3)
        Me.rd_user.Margin = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.rd_user.Name = "rd_user"
        Me.rd_user.Size = New System.Drawing.Size(175, 28)
        Me.rd_user.TabIndex = 0
        Me.rd_user.TabStop = True
        Me.rd_user.Text = "User ID"
        Me.rd_user.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rd_user.UseVisualStyleBackColor = False
        '
        'rd_card
        '
        Me.rd_card.Appearance = System.Windows.Forms.Appearance.Button
        Me.rd_card.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rd_card.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rd_card.Location = New System.Drawing.Point(186, 3)
        Me.rd_card.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.rd_card.Name = "rd_card"
        Me.rd_card.Size = New System.Drawing.Size(176, 28)
        Me.rd_card.TabIndex = 1
        Me.rd_card.Text = "ID Card"
        Me.rd_card.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rd_card.UseVisualStyleBackColor = False
        '
        'CredentialHost
        '
        Me.LoginContentLayout.SetColumnSpan(Me.CredentialHost, 12)
        Me.CredentialHost.Controls.Add(Me.pnl_user)
        Me.CredentialHost.Controls.Add(Me.pnl_card_id)
        Me.CredentialHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CredentialHost.Location = New System.Drawing.Point(0, 110)
        Me.CredentialHost.Margin = New System.Windows.Forms.Padding(0, 0, 0, 11)
        Me.CredentialHost.Name = "CredentialHost"
        Me.CredentialHost.Size = New System.Drawing.Size(365, 105)
        Me.CredentialHost.TabIndex = 2
        '
        'pnl_user
        '
        Me.pnl_user.BackColor = System.Drawing.Color.Transparent
        Me.pnl_user.Controls.Add(Me.UserFieldsGrid)
        Me.pnl_user.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_user.Location = New System.Drawing.Point(0, 0)
        Me.pnl_user.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl_user.Name = "pnl_user"
        Me.pnl_user.Size = New System.Drawing.Size(365, 105)
        Me.pnl_user.TabIndex = 0
        Me.pnl_user.TabStop = True
        '
        'UserFieldsGrid
        '
        Me.UserFieldsGrid.BackColor = System.Drawing.Color.White
        Me.UserFieldsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserFieldsGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.UserFieldsGrid.Location = New System.Drawing.Point(0, 0)
        Me.UserFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.UserFieldsGrid.MinimumSize = New System.Drawing.Size(260, 96)
        Me.UserFieldsGrid.Name = "UserFieldsGrid"
        Me.UserFieldsGrid.Size = New System.Drawing.Size(365, 105)
        Me.UserFieldsGrid.TabIndex = 0
        Me.UserFieldsGrid.TabStop = False
        '
        'pnl_card_id
        '
        Me.pnl_card_id.BackColor = System.Drawing.Color.Transparent
        Me.pnl_card_id.Controls.Add(Me.CardFieldsGrid)
        Me.pnl_card_id.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_card_id.Location = New System.Drawing.Point(0, 0)
        Me.pnl_card_id.Margin = New System.Windows.Forms.Padding(0)
        Me.pnl_card_id.Name = "pnl_card_id"
        Me.pnl_card_id.Size = New System.Drawing.Size(365, 105)
        Me.pnl_card_id.TabIndex = 1
        Me.pnl_card_id.TabStop = True
        Me.pnl_card_id.Visible = False
        '
        'CardFieldsGrid
        '
        Me.CardFieldsGrid.BackColor = System.Drawing.Color.White
        Me.CardFieldsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CardFieldsGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.CardFieldsGrid.Location = New System.Drawing.Point(0, 0)
        Me.CardFieldsGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.CardFieldsGrid.MinimumSize = New System.Drawing.Size(260, 58)
        Me.CardFieldsGrid.Name = "CardFieldsGrid"
        Me.CardFieldsGrid.Size = New System.Drawing.Size(365, 105)
        Me.CardFieldsGrid.TabIndex = 0
        Me.CardFieldsGrid.TabStop = False
        '
        'KeypadLayout
        '
        Me.KeypadLayout.ColumnCount = 3
        Me.LoginContentLayout.SetColumnSpan(Me.KeypadLayout, 12)
        Me.KeypadLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.KeypadLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.KeypadLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.KeypadLayout.Controls.Add(Me.btnKey7, 0, 0)
        Me.KeypadLayout.Controls.Add(Me.btnKey8, 1, 0)
        Me.KeypadLayout.Controls.Add(Me.btnKey9, 2, 0)
        Me.KeypadLayout.Controls.Add(Me.btnKey4, 0, 1)
        Me.KeypadLayout.Controls.Add(Me.btnKey5, 1, 1)
        Me.KeypadLayout.Controls.Add(Me.btnKey6, 2, 1)
        Me.KeypadLayout.Controls.Add(Me.btnKey1, 0, 2)
        Me.KeypadLayout.Controls.Add(Me.btnKey2, 1, 2)
        Me.KeypadLayout.Controls.Add(Me.btnKey3, 2, 2)
        Me.KeypadLayout.Controls.Add(Me.btnKey0, 0, 3)
        Me.KeypadLayout.Controls.Add(Me.btnKeyDecimal, 1, 3)
        Me.KeypadLayout.Controls.Add(Me.btnKeyBackspace, 2, 3)
        Me.KeypadLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KeypadLayout.Location = New System.Drawing.Point(0, 226)
        Me.KeypadLayout.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.KeypadLayout.MinimumSize = New System.Drawing.Size(180, 160)
        Me.KeypadLayout.Name = "KeypadLayout"
        Me.KeypadLayout.RowCount = 4
        Me.KeypadLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.KeypadLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.KeypadLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.KeypadLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.KeypadLayout.Size = New System.Drawing.Size(365, 172)
        Me.KeypadLayout.TabIndex = 3
        '
        'btnKey7
        '
        Me.btnKey7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey7.Location = New System.Drawing.Point(3, 3)
        Me.btnKey7.Name = "btnKey7"
        Me.btnKey7.Size = New System.Drawing.Size(115, 37)
        Me.btnKey7.TabIndex = 0
        Me.btnKey7.Tag = "7"
        Me.btnKey7.Text = "7"
        Me.btnKey7.UseVisualStyleBackColor = False
        '
        'btnKey8
        '
        Me.btnKey8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey8.Location = New System.Drawing.Point(124, 3)
        Me.btnKey8.Name = "btnKey8"
        Me.btnKey8.Size = New System.Drawing.Size(115, 37)
        Me.btnKey8.TabIndex = 1
        Me.btnKey8.Tag = "8"
        Me.btnKey8.Text = "8"
        Me.btnKey8.UseVisualStyleBackColor = False
        '
        'btnKey9
        '
        Me.btnKey9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey9.Location = New System.Drawing.Point(245, 3)
        Me.btnKey9.Name = "btnKey9"
        Me.btnKey9.Size = New System.Drawing.Size(117, 37)
        Me.btnKey9.TabIndex = 2
        Me.btnKey9.Tag = "9"
        Me.btnKey9.Text = "9"
        Me.btnKey9.UseVisualStyleBackColor = False
        '
        'btnKey4
        '
        Me.btnKey4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey4.Location = New System.Drawing.Point(3, 46)
        Me.btnKey4.Name = "btnKey4"
        Me.btnKey4.Size = New System.Drawing.Size(115, 37)
        Me.btnKey4.TabIndex = 3
        Me.btnKey4.Tag = "4"
        Me.btnKey4.Text = "4"
        Me.btnKey4.UseVisualStyleBackColor = False
        '
        'btnKey5
        '
        Me.btnKey5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey5.Location = New System.Drawing.Point(124, 46)
        Me.btnKey5.Name = "btnKey5"
        Me.btnKey5.Size = New System.Drawing.Size(115, 37)
        Me.btnKey5.TabIndex = 4
        Me.btnKey5.Tag = "5"
        Me.btnKey5.Text = "5"
        Me.btnKey5.UseVisualStyleBackColor = False
        '
        'btnKey6
        '
        Me.btnKey6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey6.Location = New System.Drawing.Point(245, 46)
        Me.btnKey6.Name = "btnKey6"
        Me.btnKey6.Size = New System.Drawing.Size(117, 37)
        Me.btnKey6.TabIndex = 5
        Me.btnKey6.Tag = "6"
        Me.btnKey6.Text = "6"
        Me.btnKey6.UseVisualStyleBackColor = False
        '
        'btnKey1
        '
        Me.btnKey1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey1.Location = New System.Drawing.Point(3, 89)
        Me.btnKey1.Name = "btnKey1"
        Me.btnKey1.Size = New System.Drawing.Size(115, 37)
        Me.btnKey1.TabIndex = 6
        Me.btnKey1.Tag = "1"
        Me.btnKey1.Text = "1"
        Me.btnKey1.UseVisualStyleBackColor = False
        '
        'btnKey2
        '
        Me.btnKey2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey2.Location = New System.Drawing.Point(124, 89)
        Me.btnKey2.Name = "btnKey2"
        Me.btnKey2.Size = New System.Drawing.Size(115, 37)
        Me.btnKey2.TabIndex = 7
        Me.btnKey2.Tag = "2"
        Me.btnKey2.Text = "2"
        Me.btnKey2.UseVisualStyleBackColor = False
        '
        'btnKey3
        '
        Me.btnKey3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey3.Location = New System.Drawing.Point(245, 89)
        Me.btnKey3.Name = "btnKey3"
        Me.btnKey3.Size = New System.Drawing.Size(117, 37)
        Me.btnKey3.TabIndex = 8
        Me.btnKey3.Tag = "3"
        Me.btnKey3.Text = "3"
        Me.btnKey3.UseVisualStyleBackColor = False
        '
        'btnKey0
        '
        Me.btnKey0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKey0.Location = New System.Drawing.Point(3, 132)
        Me.btnKey0.Name = "btnKey0"
        Me.btnKey0.Size = New System.Drawing.Size(115, 37)
        Me.btnKey0.TabIndex = 9
        Me.btnKey0.Tag = "0"
        Me.btnKey0.Text = "0"
        Me.btnKey0.UseVisualStyleBackColor = False
        '
        'btnKeyDecimal
        '
        Me.btnKeyDecimal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKeyDecimal.Location = New System.Drawing.Point(124, 132)
        Me.btnKeyDecimal.Name = "btnKeyDecimal"
        Me.btnKeyDecimal.Size = New System.Drawing.Size(115, 37)
        Me.btnKeyDecimal.TabIndex = 10
        Me.btnKeyDecimal.Tag = "."
        Me.btnKeyDecimal.Text = "."
        Me.btnKeyDecimal.UseVisualStyleBackColor = False
        '
        'btnKeyBackspace
        '
        Me.btnKeyBackspace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnKeyBackspace.Location = New System.Drawing.Point(245, 132)
        Me.btnKeyBackspace.Name = "btnKeyBackspace"
        Me.btnKeyBackspace.Size = New System.Drawing.Size(117, 37)
        Me.btnKeyBackspace.TabIndex = 11
        Me.btnKeyBackspace.Tag = "Back"
        Me.btnKeyBackspace.Text = "Back"
        Me.btnKeyBackspace.UseVisualStyleBackColor = False
        '
        'ActionsLayout
        '
        Me.LoginContentLayout.SetColumnSpan(Me.ActionsLayout, 12)
        Me.ActionsLayout.Controls.Add(Me.Button2)
        Me.ActionsLayout.Controls.Add(Me.Button1)
        Me.ActionsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActionsLayout.Location = New System.Drawing.Point(0, 408)
        Me.ActionsLayout.Margin = New System.Windows.Forms.Padding(0, 0, 0, 12)
        Me.ActionsLayout.Name = "ActionsLayout"
        Me.ActionsLayout.Size = New System.Drawing.Size(365, 40)
        Me.ActionsLayout.TabIndex = 4
        Me.ActionsLayout.WrapContents = False
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Button2.Image = My.Resources.Resources.Closeing
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Margin = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.Button2.Size = New System.Drawing.Size(148, 40)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Cancel"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.Image = My.Resources.Resources.icons8_checked_32
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(160, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.Button1.Size = New System.Drawing.Size(143, 40)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Login"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = False
        '
        'FooterLayout
        '
        Me.FooterLayout.ColumnCount = 1
        Me.LoginContentLayout.SetColumnSpan(Me.FooterLayout, 12)
        Me.FooterLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FooterLayout.Controls.Add(Me.btnCheckUpdate, 0, 0)
        Me.FooterLayout.Controls.Add(Me.FooterBrandLayout, 0, 1)
        Me.FooterLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FooterLayout.Location = New System.Drawing.Point(0, 460)
        Me.FooterLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.FooterLayout.Name = "FooterLayout"
        Me.FooterLayout.RowCount = 2
        Me.FooterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.FooterLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FooterLayout.Size = New System.Drawing.Size(365, 74)
        Me.FooterLayout.TabIndex = 5
        '
        'btnCheckUpdate
        '
        Me.btnCheckUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCheckUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckUpdate.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnCheckUpdate.Image = My.Resources.Resources.login_update_check_24
        Me.btnCheckUpdate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckUpdate.Location = New System.Drawing.Point(0, 0)
        Me.btnCheckUpdate.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.btnCheckUpdate.Name = "btnCheckUpdate"
        Me.btnCheckUpdate.Size = New System.Drawing.Size(365, 29)
        Me.btnCheckUpdate.TabIndex = 2
        Me.btnCheckUpdate.Text = "Check For Updates"
        Me.btnCheckUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCheckUpdate.UseVisualStyleBackColor = False
        '
        'FooterBrandLayout
        '
        Me.FooterBrandLayout.ColumnCount = 2
        Me.FooterBrandLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 122.0!))
        Me.FooterBrandLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FooterBrandLayout.Controls.Add(Me.PictureBox4, 0, 0)
        Me.FooterBrandLayout.Controls.Add(Me.lbl_version, 1, 0)
        Me.FooterBrandLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FooterBrandLayout.Location = New System.Drawing.Point(0, 35)
        Me.FooterBrandLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.FooterBrandLayout.Name = "FooterBrandLayout"
        Me.FooterBrandLayout.RowCount = 1
        Me.FooterBrandLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FooterBrandLayout.Size = New System.Drawing.Size(365, 39)
        Me.FooterBrandLayout.TabIndex = 1
        '
        'PictureBox4
        '
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox4.Image = My.Resources.Resources.GreenTech_Logo_Shap___Text_Background
        Me.PictureBox4.Location = New System.Drawing.Point(0, 3)
        Me.PictureBox4.Margin = New System.Windows.Forms.Padding(0, 3, 8, 3)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(114, 33)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 0
        Me.PictureBox4.TabStop = False
        '
        'lbl_version
        '
        Me.lbl_version.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_version.Font = New System.Drawing.Font("Tahoma", 8.5!)
        Me.lbl_version.Location = New System.Drawing.Point(122, 0)
        Me.lbl_version.Margin = New System.Windows.Forms.Padding(0)
        Me.lbl_version.Name = "lbl_version"
        Me.lbl_version.Size = New System.Drawing.Size(243, 39)
        Me.lbl_version.TabIndex = 1
        Me.lbl_version.Text = "..."
        Me.lbl_version.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.MainLayout.SetColumnSpan(Me.Panel1, 6)
        Me.Panel1.Controls.Add(Me.UserSplash1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(432, 19)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.MinimumSize = New System.Drawing.Size(260, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(444, 570)
        Me.Panel1.TabIndex = 1
        '
        'UserSplash1
        '
        Me.UserSplash1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserSplash1.Location = New System.Drawing.Point(0, 0)
        Me.UserSplash1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.UserSplash1.Name = "UserSplash1"
        Me.UserSplash1.Size = New System.Drawing.Size(444, 570)
        Me.UserSplash1.TabIndex = 3
        Me.UserSplash1.Visible = False
        '
        'txt_id
        '
        Me.txt_id.BackColor = System.Drawing.Color.White
        Me.txt_id.Caption = "User ID"
        Me.txt_id.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_id.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_id.Location = New System.Drawing.Point(0, 0)
        Me.txt_id.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.txt_id.Multiline = False
        Me.txt_id.Name = "txt_id"
        Me.txt_id.ReadOnly = False
        Me.txt_id.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_id.Size = New System.Drawing.Size(306, 48)
        Me.txt_id.TabIndex = 0
        Me.txt_id.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_id.UseSystemPasswordChar = False
        '
        'txt_password
        '
        Me.txt_password.BackColor = System.Drawing.Color.White
        Me.txt_password.Caption = "Password"
        Me.txt_password.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_password.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_password.Location = New System.Drawing.Point(0, 52)
        Me.txt_password.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.txt_password.Multiline = False
        Me.txt_password.Name = "txt_password"
        Me.txt_password.ReadOnly = False
        Me.txt_password.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_password.Size = New System.Drawing.Size(306, 48)
        Me.txt_password.TabIndex = 1
        Me.txt_password.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_password.UseSystemPasswordChar = True
        '
        'txt_card_id
        '
        Me.txt_card_id.BackColor = System.Drawing.Color.White
        Me.txt_card_id.Caption = "Card ID"
        Me.txt_card_id.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_card_id.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txt_card_id.Location = New System.Drawing.Point(0, 0)
        Me.txt_card_id.Margin = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.txt_card_id.Multiline = False
        Me.txt_card_id.Name = "txt_card_id"
        Me.txt_card_id.ReadOnly = False
        Me.txt_card_id.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txt_card_id.Size = New System.Drawing.Size(306, 54)
        Me.txt_card_id.TabIndex = 0
        Me.txt_card_id.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txt_card_id.UseSystemPasswordChar = True
        '
        'login
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(895, 608)
        Me.Controls.Add(Me.MainLayout)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(656, 544)
        Me.Name = "login"
        Me.Text = "Login Screen"
        Me.MainLayout.ResumeLayout(False)
        Me.LoginPanel.ResumeLayout(False)
        Me.LoginContentLayout.ResumeLayout(False)
        Me.HeaderPanel.ResumeLayout(False)
        Me.ModePanel.ResumeLayout(False)
        Me.CredentialHost.ResumeLayout(False)
        Me.pnl_user.ResumeLayout(False)
        Me.pnl_card_id.ResumeLayout(False)
        Me.KeypadLayout.ResumeLayout(False)
        Me.ActionsLayout.ResumeLayout(False)
        Me.FooterLayout.ResumeLayout(False)
        Me.FooterBrandLayout.ResumeLayout(False)
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainLayout As TableLayoutPanel
    Friend WithEvents LoginPanel As Panel
    Friend WithEvents LoginContentLayout As TableLayoutPanel
    Friend WithEvents HeaderPanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents ModePanel As TableLayoutPanel
    Friend WithEvents rd_user As RadioButton
    Friend WithEvents rd_card As RadioButton
    Friend WithEvents CredentialHost As Panel
    Friend WithEvents pnl_user As Panel
    Friend WithEvents UserFieldsGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents txt_password As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txt_id As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents pnl_card_id As Panel
    Friend WithEvents CardFieldsGrid As MaxBootstrapWinFormsControls.usrBsFormGrid
    Friend WithEvents txt_card_id As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents KeypadLayout As TableLayoutPanel
    Friend WithEvents btnKey7 As Button
    Friend WithEvents btnKey8 As Button
    Friend WithEvents btnKey9 As Button
    Friend WithEvents btnKey4 As Button
    Friend WithEvents btnKey5 As Button
    Friend WithEvents btnKey6 As Button
    Friend WithEvents btnKey1 As Button
    Friend WithEvents btnKey2 As Button
    Friend WithEvents btnKey3 As Button
    Friend WithEvents btnKey0 As Button
    Friend WithEvents btnKeyDecimal As Button
    Friend WithEvents btnKeyBackspace As Button
    Friend WithEvents ActionsLayout As FlowLayoutPanel
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents FooterLayout As TableLayoutPanel
    Friend WithEvents btnCheckUpdate As Button
    Friend WithEvents FooterBrandLayout As TableLayoutPanel
    Friend WithEvents lbl_version As Label
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents UserSplash1 As userSplash
End Class
