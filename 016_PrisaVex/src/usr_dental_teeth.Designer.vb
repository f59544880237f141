<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usr_dental_teeth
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lr41 = New GreenTechCheckBox.RoundCheckBox()
        Me.lr42 = New GreenTechCheckBox.RoundCheckBox()
        Me.lr43 = New GreenTechCheckBox.RoundCheckBox()
        Me.lr44 = New GreenTechCheckBox.RoundCheckBox()
        Me.lr45 = New GreenTechCheckBox.RoundCheckBox()
        Me.lr46 = New GreenTechCheckBox.RoundCheckBox()
        Me.lr47 = New GreenTechCheckBox.RoundCheckBox()
        Me.lr48 = New GreenTechCheckBox.RoundCheckBox()
        Me.ll31 = New GreenTechCheckBox.RoundCheckBox()
        Me.ll32 = New GreenTechCheckBox.RoundCheckBox()
        Me.ll33 = New GreenTechCheckBox.RoundCheckBox()
        Me.ll34 = New GreenTechCheckBox.RoundCheckBox()
        Me.ll35 = New GreenTechCheckBox.RoundCheckBox()
        Me.ll36 = New GreenTechCheckBox.RoundCheckBox()
        Me.ll37 = New GreenTechCheckBox.RoundCheckBox()
        Me.ll38 = New GreenTechCheckBox.RoundCheckBox()
        Me.ul28 = New GreenTechCheckBox.RoundCheckBox()
        Me.ur18 = New GreenTechCheckBox.RoundCheckBox()
        Me.ul27 = New GreenTechCheckBox.RoundCheckBox()
        Me.ur17 = New GreenTechCheckBox.RoundCheckBox()
        Me.ul26 = New GreenTechCheckBox.RoundCheckBox()
        Me.ur16 = New GreenTechCheckBox.RoundCheckBox()
        Me.ul25 = New GreenTechCheckBox.RoundCheckBox()
        Me.ur15 = New GreenTechCheckBox.RoundCheckBox()
        Me.ul24 = New GreenTechCheckBox.RoundCheckBox()
        Me.ur14 = New GreenTechCheckBox.RoundCheckBox()
        Me.ul23 = New GreenTechCheckBox.RoundCheckBox()
        Me.ur13 = New GreenTechCheckBox.RoundCheckBox()
        Me.ul22 = New GreenTechCheckBox.RoundCheckBox()
        Me.ur12 = New GreenTechCheckBox.RoundCheckBox()
        Me.ul21 = New GreenTechCheckBox.RoundCheckBox()
        Me.ur11 = New GreenTechCheckBox.RoundCheckBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = Global.PrisaVex.My.Resources.Resources.Explaining_Teeth_Numbers_
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.lr41)
        Me.Panel1.Controls.Add(Me.lr42)
        Me.Panel1.Controls.Add(Me.lr43)
        Me.Panel1.Controls.Add(Me.lr44)
        Me.Panel1.Controls.Add(Me.lr45)
        Me.Panel1.Controls.Add(Me.lr46)
        Me.Panel1.Controls.Add(Me.lr47)
        Me.Panel1.Controls.Add(Me.lr48)
        Me.Panel1.Controls.Add(Me.ll31)
        Me.Panel1.Controls.Add(Me.ll32)
        Me.Panel1.Controls.Add(Me.ll33)
        Me.Panel1.Controls.Add(Me.ll34)
        Me.Panel1.Controls.Add(Me.ll35)
        Me.Panel1.Controls.Add(Me.ll36)
        Me.Panel1.Controls.Add(Me.ll37)
        Me.Panel1.Controls.Add(Me.ll38)
        Me.Panel1.Controls.Add(Me.ul28)
        Me.Panel1.Controls.Add(Me.ur18)
        Me.Panel1.Controls.Add(Me.ul27)
        Me.Panel1.Controls.Add(Me.ur17)
        Me.Panel1.Controls.Add(Me.ul26)
        Me.Panel1.Controls.Add(Me.ur16)
        Me.Panel1.Controls.Add(Me.ul25)
        Me.Panel1.Controls.Add(Me.ur15)
        Me.Panel1.Controls.Add(Me.ul24)
        Me.Panel1.Controls.Add(Me.ur14)
        Me.Panel1.Controls.Add(Me.ul23)
        Me.Panel1.Controls.Add(Me.ur13)
        Me.Panel1.Controls.Add(Me.ul22)
        Me.Panel1.Controls.Add(Me.ur12)
        Me.Panel1.Controls.Add(Me.ul21)
        Me.Panel1.Controls.Add(Me.ur11)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(730, 730)
        Me.Panel1.TabIndex = 4
        '
        'lr41
        '
        Me.lr41.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lr41.Appearance = System.Windows.Forms.Appearance.Button
        Me.lr41.BackColor = System.Drawing.Color.Transparent
        Me.lr41.Checked = True
        Me.lr41.CheckedBackcolor = System.Drawing.Color.Empty
        Me.lr41.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lr41.FlatAppearance.BorderSize = 0
        Me.lr41.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lr41.Location = New System.Drawing.Point(333, 631)
        Me.lr41.Name = "lr41"
        Me.lr41.Size = New System.Drawing.Size(31, 33)
        Me.lr41.TabIndex = 26
        Me.lr41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lr41.UseVisualStyleBackColor = False
        '
        'lr42
        '
        Me.lr42.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lr42.Appearance = System.Windows.Forms.Appearance.Button
        Me.lr42.BackColor = System.Drawing.Color.Transparent
        Me.lr42.Checked = True
        Me.lr42.CheckedBackcolor = System.Drawing.Color.Empty
        Me.lr42.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lr42.FlatAppearance.BorderSize = 0
        Me.lr42.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lr42.Location = New System.Drawing.Point(299, 624)
        Me.lr42.Name = "lr42"
        Me.lr42.Size = New System.Drawing.Size(35, 37)
        Me.lr42.TabIndex = 25
        Me.lr42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lr42.UseVisualStyleBackColor = False
        '
        'lr43
        '
        Me.lr43.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lr43.Appearance = System.Windows.Forms.Appearance.Button
        Me.lr43.BackColor = System.Drawing.Color.Transparent
        Me.lr43.Checked = True
        Me.lr43.CheckedBackcolor = System.Drawing.Color.Empty
        Me.lr43.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lr43.FlatAppearance.BorderSize = 0
        Me.lr43.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lr43.Location = New System.Drawing.Point(270, 610)
        Me.lr43.Name = "lr43"
        Me.lr43.Size = New System.Drawing.Size(35, 37)
        Me.lr43.TabIndex = 24
        Me.lr43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lr43.UseVisualStyleBackColor = False
        '
        'lr44
        '
        Me.lr44.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lr44.Appearance = System.Windows.Forms.Appearance.Button
        Me.lr44.BackColor = System.Drawing.Color.Transparent
        Me.lr44.Checked = True
        Me.lr44.CheckedBackcolor = System.Drawing.Color.Empty
        Me.lr44.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lr44.FlatAppearance.BorderSize = 0
        Me.lr44.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lr44.Location = New System.Drawing.Point(248, 582)
        Me.lr44.Name = "lr44"
        Me.lr44.Size = New System.Drawing.Size(38, 38)
        Me.lr44.TabIndex = 23
        Me.lr44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lr44.UseVisualStyleBackColor = False
        '
        'lr45
        '
        Me.lr45.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lr45.Appearance = System.Windows.Forms.Appearance.Button
        Me.lr45.BackColor = System.Drawing.Color.Transparent
        Me.lr45.Checked = True
        Me.lr45.CheckedBackcolor = System.Drawing.Color.Empty
        Me.lr45.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lr45.FlatAppearance.BorderSize = 0
        Me.lr45.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lr45.Location = New System.Drawing.Point(239, 546)
        Me.lr45.Name = "lr45"
        Me.lr45.Size = New System.Drawing.Size(44, 44)
        Me.lr45.TabIndex = 22
        Me.lr45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lr45.UseVisualStyleBackColor = False
        '
        'lr46
        '
        Me.lr46.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lr46.Appearance = System.Windows.Forms.Appearance.Button
        Me.lr46.BackColor = System.Drawing.Color.Transparent
        Me.lr46.Checked = True
        Me.lr46.CheckedBackcolor = System.Drawing.Color.Empty
        Me.lr46.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lr46.FlatAppearance.BorderSize = 0
        Me.lr46.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lr46.Location = New System.Drawing.Point(222, 495)
        Me.lr46.Name = "lr46"
        Me.lr46.Size = New System.Drawing.Size(48, 49)
        Me.lr46.TabIndex = 21
        Me.lr46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lr46.UseVisualStyleBackColor = False
        '
        'lr47
        '
        Me.lr47.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lr47.Appearance = System.Windows.Forms.Appearance.Button
        Me.lr47.BackColor = System.Drawing.Color.Transparent
        Me.lr47.Checked = True
        Me.lr47.CheckedBackcolor = System.Drawing.Color.Empty
        Me.lr47.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lr47.FlatAppearance.BorderSize = 0
        Me.lr47.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lr47.Location = New System.Drawing.Point(214, 446)
        Me.lr47.Name = "lr47"
        Me.lr47.Size = New System.Drawing.Size(45, 45)
        Me.lr47.TabIndex = 20
        Me.lr47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lr47.UseVisualStyleBackColor = False
        '
        'lr48
        '
        Me.lr48.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lr48.Appearance = System.Windows.Forms.Appearance.Button
        Me.lr48.BackColor = System.Drawing.Color.Transparent
        Me.lr48.Checked = True
        Me.lr48.CheckedBackcolor = System.Drawing.Color.Empty
        Me.lr48.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lr48.FlatAppearance.BorderSize = 0
        Me.lr48.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lr48.Location = New System.Drawing.Point(207, 395)
        Me.lr48.Name = "lr48"
        Me.lr48.Size = New System.Drawing.Size(48, 49)
        Me.lr48.TabIndex = 19
        Me.lr48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lr48.UseVisualStyleBackColor = False
        '
        'll31
        '
        Me.ll31.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ll31.Appearance = System.Windows.Forms.Appearance.Button
        Me.ll31.BackColor = System.Drawing.Color.Transparent
        Me.ll31.Checked = True
        Me.ll31.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ll31.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ll31.FlatAppearance.BorderSize = 0
        Me.ll31.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ll31.Location = New System.Drawing.Point(365, 627)
        Me.ll31.Name = "ll31"
        Me.ll31.Size = New System.Drawing.Size(35, 37)
        Me.ll31.TabIndex = 18
        Me.ll31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ll31.UseVisualStyleBackColor = False
        '
        'll32
        '
        Me.ll32.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ll32.Appearance = System.Windows.Forms.Appearance.Button
        Me.ll32.BackColor = System.Drawing.Color.Transparent
        Me.ll32.Checked = True
        Me.ll32.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ll32.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ll32.FlatAppearance.BorderSize = 0
        Me.ll32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ll32.Location = New System.Drawing.Point(396, 623)
        Me.ll32.Name = "ll32"
        Me.ll32.Size = New System.Drawing.Size(35, 37)
        Me.ll32.TabIndex = 17
        Me.ll32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ll32.UseVisualStyleBackColor = False
        '
        'll33
        '
        Me.ll33.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ll33.Appearance = System.Windows.Forms.Appearance.Button
        Me.ll33.BackColor = System.Drawing.Color.Transparent
        Me.ll33.Checked = True
        Me.ll33.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ll33.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ll33.FlatAppearance.BorderSize = 0
        Me.ll33.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ll33.Location = New System.Drawing.Point(423, 613)
        Me.ll33.Name = "ll33"
        Me.ll33.Size = New System.Drawing.Size(35, 37)
        Me.ll33.TabIndex = 16
        Me.ll33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ll33.UseVisualStyleBackColor = False
        '
        'll34
        '
        Me.ll34.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ll34.Appearance = System.Windows.Forms.Appearance.Button
        Me.ll34.BackColor = System.Drawing.Color.Transparent
        Me.ll34.Checked = True
        Me.ll34.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ll34.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ll34.FlatAppearance.BorderSize = 0
        Me.ll34.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ll34.Location = New System.Drawing.Point(440, 584)
        Me.ll34.Name = "ll34"
        Me.ll34.Size = New System.Drawing.Size(38, 38)
        Me.ll34.TabIndex = 15
        Me.ll34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ll34.UseVisualStyleBackColor = False
        '
        'll35
        '
        Me.ll35.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ll35.Appearance = System.Windows.Forms.Appearance.Button
        Me.ll35.BackColor = System.Drawing.Color.Transparent
        Me.ll35.Checked = True
        Me.ll35.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ll35.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ll35.FlatAppearance.BorderSize = 0
        Me.ll35.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ll35.Location = New System.Drawing.Point(448, 544)
        Me.ll35.Name = "ll35"
        Me.ll35.Size = New System.Drawing.Size(41, 41)
        Me.ll35.TabIndex = 14
        Me.ll35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ll35.UseVisualStyleBackColor = False
        '
        'll36
        '
        Me.ll36.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ll36.Appearance = System.Windows.Forms.Appearance.Button
        Me.ll36.BackColor = System.Drawing.Color.Transparent
        Me.ll36.Checked = True
        Me.ll36.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ll36.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ll36.FlatAppearance.BorderSize = 0
        Me.ll36.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ll36.Location = New System.Drawing.Point(457, 495)
        Me.ll36.Name = "ll36"
        Me.ll36.Size = New System.Drawing.Size(48, 49)
        Me.ll36.TabIndex = 13
        Me.ll36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ll36.UseVisualStyleBackColor = False
        '
        'll37
        '
        Me.ll37.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ll37.Appearance = System.Windows.Forms.Appearance.Button
        Me.ll37.BackColor = System.Drawing.Color.Transparent
        Me.ll37.Checked = True
        Me.ll37.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ll37.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ll37.FlatAppearance.BorderSize = 0
        Me.ll37.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ll37.Location = New System.Drawing.Point(469, 444)
        Me.ll37.Name = "ll37"
        Me.ll37.Size = New System.Drawing.Size(44, 45)
        Me.ll37.TabIndex = 12
        Me.ll37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ll37.UseVisualStyleBackColor = False
        '
        'll38
        '
        Me.ll38.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ll38.Appearance = System.Windows.Forms.Appearance.Button
        Me.ll38.BackColor = System.Drawing.Color.Transparent
        Me.ll38.Checked = True
        Me.ll38.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ll38.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ll38.FlatAppearance.BorderSize = 0
        Me.ll38.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ll38.Location = New System.Drawing.Point(469, 393)
        Me.ll38.Name = "ll38"
        Me.ll38.Size = New System.Drawing.Size(48, 49)
        Me.ll38.TabIndex = 11
        Me.ll38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ll38.UseVisualStyleBackColor = False
        '
        'ul28
        '
        Me.ul28.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ul28.Appearance = System.Windows.Forms.Appearance.Button
        Me.ul28.BackColor = System.Drawing.Color.Transparent
        Me.ul28.Checked = True
        Me.ul28.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ul28.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ul28.FlatAppearance.BorderSize = 0
        Me.ul28.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ul28.Location = New System.Drawing.Point(481, 295)
        Me.ul28.Name = "ul28"
        Me.ul28.Size = New System.Drawing.Size(45, 45)
        Me.ul28.TabIndex = 10
        Me.ul28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ul28.UseVisualStyleBackColor = False
        '
        'ur18
        '
        Me.ur18.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ur18.Appearance = System.Windows.Forms.Appearance.Button
        Me.ur18.BackColor = System.Drawing.Color.Transparent
        Me.ur18.Checked = True
        Me.ur18.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ur18.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ur18.FlatAppearance.BorderSize = 0
        Me.ur18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ur18.Location = New System.Drawing.Point(206, 298)
        Me.ur18.Name = "ur18"
        Me.ur18.Size = New System.Drawing.Size(48, 49)
        Me.ur18.TabIndex = 10
        Me.ur18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ur18.UseVisualStyleBackColor = False
        '
        'ul27
        '
        Me.ul27.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ul27.Appearance = System.Windows.Forms.Appearance.Button
        Me.ul27.BackColor = System.Drawing.Color.Transparent
        Me.ul27.Checked = True
        Me.ul27.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ul27.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ul27.FlatAppearance.BorderSize = 0
        Me.ul27.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ul27.Location = New System.Drawing.Point(475, 248)
        Me.ul27.Name = "ul27"
        Me.ul27.Size = New System.Drawing.Size(44, 46)
        Me.ul27.TabIndex = 9
        Me.ul27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ul27.UseVisualStyleBackColor = False
        '
        'ur17
        '
        Me.ur17.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ur17.Appearance = System.Windows.Forms.Appearance.Button
        Me.ur17.BackColor = System.Drawing.Color.Transparent
        Me.ur17.Checked = True
        Me.ur17.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ur17.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ur17.FlatAppearance.BorderSize = 0
        Me.ur17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ur17.Location = New System.Drawing.Point(213, 249)
        Me.ur17.Name = "ur17"
        Me.ur17.Size = New System.Drawing.Size(48, 49)
        Me.ur17.TabIndex = 9
        Me.ur17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ur17.UseVisualStyleBackColor = False
        '
        'ul26
        '
        Me.ul26.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ul26.Appearance = System.Windows.Forms.Appearance.Button
        Me.ul26.BackColor = System.Drawing.Color.Transparent
        Me.ul26.Checked = True
        Me.ul26.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ul26.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ul26.FlatAppearance.BorderSize = 0
        Me.ul26.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ul26.Location = New System.Drawing.Point(471, 196)
        Me.ul26.Name = "ul26"
        Me.ul26.Size = New System.Drawing.Size(47, 47)
        Me.ul26.TabIndex = 8
        Me.ul26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ul26.UseVisualStyleBackColor = False
        '
        'ur16
        '
        Me.ur16.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ur16.Appearance = System.Windows.Forms.Appearance.Button
        Me.ur16.BackColor = System.Drawing.Color.Transparent
        Me.ur16.Checked = True
        Me.ur16.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ur16.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ur16.FlatAppearance.BorderSize = 0
        Me.ur16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ur16.Location = New System.Drawing.Point(216, 196)
        Me.ur16.Name = "ur16"
        Me.ur16.Size = New System.Drawing.Size(48, 49)
        Me.ur16.TabIndex = 8
        Me.ur16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ur16.UseVisualStyleBackColor = False
        '
        'ul25
        '
        Me.ul25.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ul25.Appearance = System.Windows.Forms.Appearance.Button
        Me.ul25.BackColor = System.Drawing.Color.Transparent
        Me.ul25.Checked = True
        Me.ul25.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ul25.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ul25.FlatAppearance.BorderSize = 0
        Me.ul25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ul25.Location = New System.Drawing.Point(464, 156)
        Me.ul25.Name = "ul25"
        Me.ul25.Size = New System.Drawing.Size(36, 39)
        Me.ul25.TabIndex = 7
        Me.ul25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ul25.UseVisualStyleBackColor = False
        '
        'ur15
        '
        Me.ur15.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ur15.Appearance = System.Windows.Forms.Appearance.Button
        Me.ur15.BackColor = System.Drawing.Color.Transparent
        Me.ur15.Checked = True
        Me.ur15.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ur15.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ur15.FlatAppearance.BorderSize = 0
        Me.ur15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ur15.Location = New System.Drawing.Point(231, 156)
        Me.ur15.Name = "ur15"
        Me.ur15.Size = New System.Drawing.Size(39, 40)
        Me.ur15.TabIndex = 7
        Me.ur15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ur15.UseVisualStyleBackColor = False
        '
        'ul24
        '
        Me.ul24.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ul24.Appearance = System.Windows.Forms.Appearance.Button
        Me.ul24.BackColor = System.Drawing.Color.Transparent
        Me.ul24.Checked = True
        Me.ul24.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ul24.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ul24.FlatAppearance.BorderSize = 0
        Me.ul24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ul24.Location = New System.Drawing.Point(452, 119)
        Me.ul24.Name = "ul24"
        Me.ul24.Size = New System.Drawing.Size(39, 40)
        Me.ul24.TabIndex = 6
        Me.ul24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ul24.UseVisualStyleBackColor = False
        '
        'ur14
        '
        Me.ur14.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ur14.Appearance = System.Windows.Forms.Appearance.Button
        Me.ur14.BackColor = System.Drawing.Color.Transparent
        Me.ur14.Checked = True
        Me.ur14.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ur14.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ur14.FlatAppearance.BorderSize = 0
        Me.ur14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ur14.Location = New System.Drawing.Point(242, 119)
        Me.ur14.Name = "ur14"
        Me.ur14.Size = New System.Drawing.Size(39, 40)
        Me.ur14.TabIndex = 6
        Me.ur14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ur14.UseVisualStyleBackColor = False
        '
        'ul23
        '
        Me.ul23.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ul23.Appearance = System.Windows.Forms.Appearance.Button
        Me.ul23.BackColor = System.Drawing.Color.Transparent
        Me.ul23.Checked = True
        Me.ul23.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ul23.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ul23.FlatAppearance.BorderSize = 0
        Me.ul23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ul23.Location = New System.Drawing.Point(438, 88)
        Me.ul23.Name = "ul23"
        Me.ul23.Size = New System.Drawing.Size(34, 36)
        Me.ul23.TabIndex = 5
        Me.ul23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ul23.UseVisualStyleBackColor = False
        '
        'ur13
        '
        Me.ur13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ur13.Appearance = System.Windows.Forms.Appearance.Button
        Me.ur13.BackColor = System.Drawing.Color.Transparent
        Me.ur13.Checked = True
        Me.ur13.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ur13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ur13.FlatAppearance.BorderSize = 0
        Me.ur13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ur13.Location = New System.Drawing.Point(260, 88)
        Me.ur13.Name = "ur13"
        Me.ur13.Size = New System.Drawing.Size(34, 36)
        Me.ur13.TabIndex = 5
        Me.ur13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ur13.UseVisualStyleBackColor = False
        '
        'ul22
        '
        Me.ul22.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ul22.Appearance = System.Windows.Forms.Appearance.Button
        Me.ul22.BackColor = System.Drawing.Color.Transparent
        Me.ul22.Checked = True
        Me.ul22.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ul22.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ul22.FlatAppearance.BorderSize = 0
        Me.ul22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ul22.Location = New System.Drawing.Point(413, 63)
        Me.ul22.Name = "ul22"
        Me.ul22.Size = New System.Drawing.Size(35, 37)
        Me.ul22.TabIndex = 4
        Me.ul22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ul22.UseVisualStyleBackColor = False
        '
        'ur12
        '
        Me.ur12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ur12.Appearance = System.Windows.Forms.Appearance.Button
        Me.ur12.BackColor = System.Drawing.Color.Transparent
        Me.ur12.Checked = True
        Me.ur12.CheckedBackcolor = System.Drawing.Color.Empty
        Me.ur12.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ur12.FlatAppearance.BorderSize = 0
        Me.ur12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ur12.Location = New System.Drawing.Point(284, 62)
        Me.ur12.Name = "ur12"
        Me.ur12.Size = New System.Drawing.Size(35, 37)
        Me.ur12.TabIndex = 4
        Me.ur12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ur12.UseVisualStyleBackColor = False
        '
        'ul21
        '
        Me.ul21.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ul21.Appearance = System.Windows.Forms.Appearance.Button
        Me.ul21.AutoEllipsis = True
        Me.ul21.BackColor = System.Drawing.Color.Transparent
        Me.ul21.Checked = True
        Me.ul21.CheckedBackcolor = System.Drawing.Color.Sienna
        Me.ul21.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ul21.FlatAppearance.BorderSize = 0
        Me.ul21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ul21.Location = New System.Drawing.Point(371, 49)
        Me.ul21.Name = "ul21"
        Me.ul21.Size = New System.Drawing.Size(39, 48)
        Me.ul21.TabIndex = 3
        Me.ul21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ul21.UseVisualStyleBackColor = False
        '
        'ur11
        '
        Me.ur11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ur11.Appearance = System.Windows.Forms.Appearance.Button
        Me.ur11.AutoEllipsis = True
        Me.ur11.BackColor = System.Drawing.Color.Transparent
        Me.ur11.Checked = True
        Me.ur11.CheckedBackcolor = System.Drawing.Color.Sienna
        Me.ur11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ur11.FlatAppearance.BorderSize = 0
        Me.ur11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ur11.Location = New System.Drawing.Point(319, 49)
        Me.ur11.Name = "ur11"
        Me.ur11.Size = New System.Drawing.Size(39, 48)
        Me.ur11.TabIndex = 3
        Me.ur11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ur11.UseVisualStyleBackColor = False
        '
        'usr_dental_teeth
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Name = "usr_dental_teeth"
        Me.Size = New System.Drawing.Size(730, 730)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ur11 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ur13 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ur12 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ur15 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ur14 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ur16 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ur18 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ur17 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ul28 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ul27 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ul26 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ul25 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ul24 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ul23 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ul22 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ul21 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ll34 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ll35 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ll36 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ll37 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ll38 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents lr41 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents lr42 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents lr43 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents lr44 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents lr45 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents lr46 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents lr47 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents lr48 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ll31 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ll32 As GreenTechCheckBox.RoundCheckBox
    Friend WithEvents ll33 As GreenTechCheckBox.RoundCheckBox

End Class
