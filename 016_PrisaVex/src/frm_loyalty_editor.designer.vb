<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_loyalty_editor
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
        components = New System.ComponentModel.Container()
        mainLayout = New TableLayoutPanel()
        actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        titlePanel = New Panel()
        lblSubtitle = New Label()
        lblTitle = New Label()
        Button10 = New Button()
        closebutton = New Button()
        editorCard = New MaxBootstrapWinFormsControls.usrBsCard()
        detailsLayout = New TableLayoutPanel()
        Label1 = New Label()
        txt_code = New TextBox()
        Label2 = New Label()
        txt_name = New TextBox()
        Label3 = New Label()
        cmb_card_mode = New ComboBox()
        Label4 = New Label()
        nm_discount = New NumericUpDown()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        dg_discount_details = New DataGridView()
        TabPage2 = New TabPage()
        pointsLayout = New TableLayoutPanel()
        dg_details = New DataGridView()
        pointsActions = New FlowLayoutPanel()
        btn_add = New Button()
        btn_remove = New Button()
        ToolTip1 = New ToolTip(components)
        mainLayout.SuspendLayout()
        actionBar.LeftPanel.SuspendLayout()
        actionBar.RightPanel.SuspendLayout()
        titlePanel.SuspendLayout()
        editorCard.BodyPanel.SuspendLayout()
        detailsLayout.SuspendLayout()
        CType(nm_discount, ComponentModel.ISupportInitialize).BeginInit()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        CType(dg_discount_details, ComponentModel.ISupportInitialize).BeginInit()
        TabPage2.SuspendLayout()
        pointsLayout.SuspendLayout()
        CType(dg_details, ComponentModel.ISupportInitialize).BeginInit()
        pointsActions.SuspendLayout()
        SuspendLayout()
        ' 
        ' mainLayout
        ' 
        mainLayout.BackColor = Color.FromArgb(CByte(243), CByte(246), CByte(248))
        mainLayout.ColumnCount = 1
        mainLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        mainLayout.Controls.Add(actionBar, 0, 0)
        mainLayout.Controls.Add(editorCard, 0, 1)
        mainLayout.Dock = DockStyle.Fill
        mainLayout.Location = New Point(0, 0)
        mainLayout.Margin = New Padding(0)
        mainLayout.Name = "mainLayout"
        mainLayout.Padding = New Padding(12)
        mainLayout.RowCount = 2
        mainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 66F))
        mainLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        mainLayout.Size = New Size(920, 560)
        mainLayout.TabIndex = 0
        ' 
        ' actionBar
        ' 
        actionBar.AccessibleName = "Loyalty setup actions"
        actionBar.BackColor = Color.White
        actionBar.Dock = DockStyle.Fill
        actionBar.Font = New Font("Tahoma", 9F)
        ' 
        ' actionBar.LeftPanel
        ' 
        actionBar.LeftPanel.Controls.Add(titlePanel)
        actionBar.LeftPanel.Dock = DockStyle.Fill
        actionBar.LeftPanel.Location = New Point(0, 0)
        actionBar.LeftPanel.Margin = New Padding(0)
        actionBar.LeftPanel.Name = "leftFlow"
        actionBar.LeftPanel.Size = New Size(646, 40)
        actionBar.LeftPanel.TabIndex = 0
        actionBar.LeftPanel.WrapContents = False
        actionBar.Location = New Point(12, 12)
        actionBar.Margin = New Padding(0, 0, 0, 10)
        actionBar.MinimumSize = New Size(700, 56)
        actionBar.Name = "actionBar"
        actionBar.Padding = New Padding(12, 8, 12, 8)
        ' 
        ' actionBar.RightPanel
        ' 
        actionBar.RightPanel.AutoSize = True
        actionBar.RightPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
        actionBar.RightPanel.Controls.Add(Button10)
        actionBar.RightPanel.Controls.Add(closebutton)
        actionBar.RightPanel.Dock = DockStyle.Fill
        actionBar.RightPanel.FlowDirection = FlowDirection.RightToLeft
        actionBar.RightPanel.Location = New Point(646, 0)
        actionBar.RightPanel.Margin = New Padding(0)
        actionBar.RightPanel.Name = "rightFlow"
        actionBar.RightPanel.Size = New Size(226, 40)
        actionBar.RightPanel.TabIndex = 1
        actionBar.RightPanel.WrapContents = False
        actionBar.Size = New Size(896, 56)
        actionBar.TabIndex = 0
        ' 
        ' titlePanel
        ' 
        titlePanel.Controls.Add(lblSubtitle)
        titlePanel.Controls.Add(lblTitle)
        titlePanel.Location = New Point(0, 0)
        titlePanel.Margin = New Padding(0)
        titlePanel.Name = "titlePanel"
        titlePanel.Size = New Size(420, 40)
        titlePanel.TabIndex = 0
        ' 
        ' lblSubtitle
        ' 
        lblSubtitle.AutoEllipsis = True
        lblSubtitle.Dock = DockStyle.Top
        lblSubtitle.Font = New Font("Tahoma", 8.25F)
        lblSubtitle.ForeColor = Color.FromArgb(CByte(100), CByte(116), CByte(139))
        lblSubtitle.Location = New Point(0, 24)
        lblSubtitle.Name = "lblSubtitle"
        lblSubtitle.Size = New Size(420, 16)
        lblSubtitle.TabIndex = 1
        lblSubtitle.Text = "Add or edit one loyalty setup."
        lblSubtitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' lblTitle
        ' 
        lblTitle.AutoEllipsis = True
        lblTitle.Dock = DockStyle.Top
        lblTitle.Font = New Font("Tahoma", 12F, FontStyle.Bold)
        lblTitle.ForeColor = Color.FromArgb(CByte(15), CByte(23), CByte(42))
        lblTitle.Location = New Point(0, 0)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New Size(420, 24)
        lblTitle.TabIndex = 0
        lblTitle.Text = "Loyalty Setup"
        lblTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Button10
        ' 
        Button10.AccessibleName = "Save loyalty setup"
        Button10.BackColor = Color.FromArgb(CByte(22), CByte(163), CByte(74))
        Button10.Cursor = Cursors.Hand
        Button10.FlatAppearance.BorderSize = 0
        Button10.FlatStyle = FlatStyle.Flat
        Button10.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        Button10.ForeColor = Color.White
        Button10.Image = My.Resources.Resources.Save
        Button10.ImageAlign = ContentAlignment.MiddleLeft
        Button10.Location = New Point(120, 0)
        Button10.Margin = New Padding(4, 0, 0, 0)
        Button10.MinimumSize = New Size(106, 40)
        Button10.Name = "Button10"
        Button10.Padding = New Padding(10, 0, 12, 0)
        Button10.Size = New Size(106, 40)
        Button10.TabIndex = 0
        Button10.Text = "Save"
        Button10.TextAlign = ContentAlignment.MiddleRight
        Button10.TextImageRelation = TextImageRelation.ImageBeforeText
        ToolTip1.SetToolTip(Button10, "Save loyalty setup")
        Button10.UseVisualStyleBackColor = False
        ' 
        ' closebutton
        ' 
        closebutton.AccessibleName = "Cancel loyalty setup"
        closebutton.BackColor = Color.White
        closebutton.Cursor = Cursors.Hand
        closebutton.DialogResult = DialogResult.Cancel
        closebutton.FlatAppearance.BorderColor = Color.FromArgb(CByte(203), CByte(213), CByte(225))
        closebutton.FlatStyle = FlatStyle.Flat
        closebutton.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        closebutton.ForeColor = Color.FromArgb(CByte(15), CByte(23), CByte(42))
        closebutton.Image = My.Resources.Resources.Closeing
        closebutton.ImageAlign = ContentAlignment.MiddleLeft
        closebutton.Location = New Point(4, 0)
        closebutton.Margin = New Padding(4, 0, 8, 0)
        closebutton.MinimumSize = New Size(104, 40)
        closebutton.Name = "closebutton"
        closebutton.Padding = New Padding(8, 0, 10, 0)
        closebutton.Size = New Size(104, 40)
        closebutton.TabIndex = 1
        closebutton.Text = "Cancel"
        closebutton.TextAlign = ContentAlignment.MiddleRight
        closebutton.TextImageRelation = TextImageRelation.ImageBeforeText
        ToolTip1.SetToolTip(closebutton, "Cancel and close")
        closebutton.UseVisualStyleBackColor = False
        ' 
        ' editorCard
        ' 
        editorCard.AccessibleName = "Loyalty setup editor"
        editorCard.BackColor = Color.White
        editorCard.BodyBackColor = Color.White
        ' 
        ' editorCard.BodyPanel
        ' 
        editorCard.BodyPanel.BackColor = Color.White
        editorCard.BodyPanel.Controls.Add(detailsLayout)
        editorCard.BodyPanel.Dock = DockStyle.Fill
        editorCard.BodyPanel.Location = New Point(6, 36)
        editorCard.BodyPanel.Margin = New Padding(0)
        editorCard.BodyPanel.Name = "contentPanel"
        editorCard.BodyPanel.Size = New Size(882, 426)
        editorCard.BodyPanel.TabIndex = 1
        editorCard.BorderStyle = BorderStyle.FixedSingle
        editorCard.CardBackColor = Color.White
        editorCard.Dock = DockStyle.Fill
        editorCard.Font = New Font("Tahoma", 9F)
        editorCard.Location = New Point(12, 78)
        editorCard.Margin = New Padding(0)
        editorCard.MinimumSize = New Size(700, 360)
        editorCard.Name = "editorCard"
        editorCard.Size = New Size(896, 470)
        editorCard.TabIndex = 1
        editorCard.Title = "Loyalty Setup"
        editorCard.TitleForeColor = Color.FromArgb(CByte(15), CByte(23), CByte(42))
        ' 
        ' detailsLayout
        ' 
        detailsLayout.ColumnCount = 4
        detailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120F))
        detailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220F))
        detailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130F))
        detailsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        detailsLayout.Controls.Add(Label1, 0, 0)
        detailsLayout.Controls.Add(txt_code, 1, 0)
        detailsLayout.Controls.Add(Label2, 2, 0)
        detailsLayout.Controls.Add(txt_name, 3, 0)
        detailsLayout.Controls.Add(Label3, 0, 1)
        detailsLayout.Controls.Add(cmb_card_mode, 1, 1)
        detailsLayout.Controls.Add(Label4, 2, 1)
        detailsLayout.Controls.Add(nm_discount, 3, 1)
        detailsLayout.Controls.Add(TabControl1, 0, 2)
        detailsLayout.Dock = DockStyle.Fill
        detailsLayout.Location = New Point(0, 0)
        detailsLayout.Margin = New Padding(0)
        detailsLayout.Name = "detailsLayout"
        detailsLayout.RowCount = 3
        detailsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 38F))
        detailsLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 38F))
        detailsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        detailsLayout.Size = New Size(882, 426)
        detailsLayout.TabIndex = 0
        ' 
        ' Label1
        ' 
        Label1.AutoEllipsis = True
        Label1.Dock = DockStyle.Fill
        Label1.Location = New Point(3, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(114, 38)
        Label1.TabIndex = 0
        Label1.Text = "Loyalty Code"
        Label1.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' txt_code
        ' 
        txt_code.Dock = DockStyle.Fill
        txt_code.Location = New Point(123, 8)
        txt_code.Margin = New Padding(3, 8, 12, 6)
        txt_code.MaxLength = 50
        txt_code.Name = "txt_code"
        txt_code.ReadOnly = True
        txt_code.Size = New Size(205, 22)
        txt_code.TabIndex = 0
        ' 
        ' Label2
        ' 
        Label2.AutoEllipsis = True
        Label2.Dock = DockStyle.Fill
        Label2.Location = New Point(343, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(124, 38)
        Label2.TabIndex = 2
        Label2.Text = "Name"
        Label2.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' txt_name
        ' 
        txt_name.Dock = DockStyle.Fill
        txt_name.Location = New Point(473, 8)
        txt_name.Margin = New Padding(3, 8, 3, 6)
        txt_name.MaxLength = 200
        txt_name.Name = "txt_name"
        txt_name.Size = New Size(406, 22)
        txt_name.TabIndex = 1
        ' 
        ' Label3
        ' 
        Label3.AutoEllipsis = True
        Label3.Dock = DockStyle.Fill
        Label3.Location = New Point(3, 38)
        Label3.Name = "Label3"
        Label3.Size = New Size(114, 38)
        Label3.TabIndex = 4
        Label3.Text = "Loyalty Mode"
        Label3.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' cmb_card_mode
        ' 
        cmb_card_mode.Dock = DockStyle.Fill
        cmb_card_mode.DropDownStyle = ComboBoxStyle.DropDownList
        cmb_card_mode.FormattingEnabled = True
        cmb_card_mode.Items.AddRange(New Object() {"Auto Discount System", "Points System"})
        cmb_card_mode.Location = New Point(123, 46)
        cmb_card_mode.Margin = New Padding(3, 8, 12, 6)
        cmb_card_mode.Name = "cmb_card_mode"
        cmb_card_mode.Size = New Size(205, 22)
        cmb_card_mode.TabIndex = 2
        ' 
        ' Label4
        ' 
        Label4.AutoEllipsis = True
        Label4.Dock = DockStyle.Fill
        Label4.Location = New Point(343, 38)
        Label4.Name = "Label4"
        Label4.Size = New Size(124, 38)
        Label4.TabIndex = 6
        Label4.Text = "Fixed Discount %"
        Label4.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' nm_discount
        ' 
        nm_discount.DecimalPlaces = 3
        nm_discount.Dock = DockStyle.Left
        nm_discount.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        nm_discount.Location = New Point(473, 46)
        nm_discount.Margin = New Padding(3, 8, 3, 6)
        nm_discount.Name = "nm_discount"
        nm_discount.Size = New Size(150, 22)
        nm_discount.TabIndex = 3
        nm_discount.TextAlign = HorizontalAlignment.Right
        ' 
        ' TabControl1
        ' 
        detailsLayout.SetColumnSpan(TabControl1, 4)
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Dock = DockStyle.Fill
        TabControl1.Location = New Point(0, 84)
        TabControl1.Margin = New Padding(0, 8, 0, 0)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(882, 342)
        TabControl1.TabIndex = 4
        ' 
        ' TabPage1
        ' 
        TabPage1.Controls.Add(dg_discount_details)
        TabPage1.Location = New Point(4, 23)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(4)
        TabPage1.Size = New Size(874, 315)
        TabPage1.TabIndex = 0
        TabPage1.Text = "Auto Discount System"
        TabPage1.UseVisualStyleBackColor = True
        ' 
        ' dg_discount_details
        ' 
        dg_discount_details.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dg_discount_details.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dg_discount_details.Dock = DockStyle.Fill
        dg_discount_details.Location = New Point(4, 4)
        dg_discount_details.Margin = New Padding(0)
        dg_discount_details.Name = "dg_discount_details"
        dg_discount_details.RowHeadersVisible = False
        dg_discount_details.Size = New Size(866, 307)
        dg_discount_details.TabIndex = 0
        ' 
        ' TabPage2
        ' 
        TabPage2.Controls.Add(pointsLayout)
        TabPage2.Location = New Point(4, 23)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(4)
        TabPage2.Size = New Size(874, 315)
        TabPage2.TabIndex = 1
        TabPage2.Text = "Points System"
        TabPage2.UseVisualStyleBackColor = True
        ' 
        ' pointsLayout
        ' 
        pointsLayout.ColumnCount = 2
        pointsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        pointsLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 118F))
        pointsLayout.Controls.Add(dg_details, 0, 0)
        pointsLayout.Controls.Add(pointsActions, 1, 0)
        pointsLayout.Dock = DockStyle.Fill
        pointsLayout.Location = New Point(4, 4)
        pointsLayout.Margin = New Padding(0)
        pointsLayout.Name = "pointsLayout"
        pointsLayout.RowCount = 1
        pointsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        pointsLayout.Size = New Size(866, 307)
        pointsLayout.TabIndex = 0
        ' 
        ' dg_details
        ' 
        dg_details.AllowUserToAddRows = False
        dg_details.AllowUserToDeleteRows = False
        dg_details.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dg_details.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dg_details.Dock = DockStyle.Fill
        dg_details.Location = New Point(0, 0)
        dg_details.Margin = New Padding(0)
        dg_details.Name = "dg_details"
        dg_details.RowHeadersVisible = False
        dg_details.Size = New Size(748, 307)
        dg_details.TabIndex = 0
        ' 
        ' pointsActions
        ' 
        pointsActions.Controls.Add(btn_add)
        pointsActions.Controls.Add(btn_remove)
        pointsActions.Dock = DockStyle.Fill
        pointsActions.FlowDirection = FlowDirection.TopDown
        pointsActions.Location = New Point(748, 0)
        pointsActions.Margin = New Padding(0)
        pointsActions.Name = "pointsActions"
        pointsActions.Padding = New Padding(8, 0, 0, 0)
        pointsActions.Size = New Size(118, 307)
        pointsActions.TabIndex = 1
        pointsActions.WrapContents = False
        ' 
        ' btn_add
        ' 
        btn_add.AccessibleName = "Add loyalty payment method"
        btn_add.BackColor = Color.White
        btn_add.Cursor = Cursors.Hand
        btn_add.FlatAppearance.BorderColor = Color.FromArgb(CByte(203), CByte(213), CByte(225))
        btn_add.FlatStyle = FlatStyle.Flat
        btn_add.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        btn_add.ForeColor = Color.FromArgb(CByte(15), CByte(23), CByte(42))
        btn_add.Location = New Point(8, 0)
        btn_add.Margin = New Padding(0, 0, 0, 6)
        btn_add.MinimumSize = New Size(98, 34)
        btn_add.Name = "btn_add"
        btn_add.Size = New Size(98, 34)
        btn_add.TabIndex = 0
        btn_add.Text = "Add"
        ToolTip1.SetToolTip(btn_add, "Add payment method")
        btn_add.UseVisualStyleBackColor = False
        ' 
        ' btn_remove
        ' 
        btn_remove.AccessibleName = "Remove loyalty payment method"
        btn_remove.BackColor = Color.White
        btn_remove.Cursor = Cursors.Hand
        btn_remove.FlatAppearance.BorderColor = Color.FromArgb(CByte(203), CByte(213), CByte(225))
        btn_remove.FlatStyle = FlatStyle.Flat
        btn_remove.Font = New Font("Tahoma", 9F, FontStyle.Bold)
        btn_remove.ForeColor = Color.FromArgb(CByte(15), CByte(23), CByte(42))
        btn_remove.Location = New Point(8, 40)
        btn_remove.Margin = New Padding(0, 0, 0, 6)
        btn_remove.MinimumSize = New Size(98, 34)
        btn_remove.Name = "btn_remove"
        btn_remove.Size = New Size(98, 34)
        btn_remove.TabIndex = 1
        btn_remove.Text = "Remove"
        ToolTip1.SetToolTip(btn_remove, "Remove selected payment method")
        btn_remove.UseVisualStyleBackColor = False
        ' 
        ' frm_loyalty_editor
        ' 
        AcceptButton = Button10
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(243), CByte(246), CByte(248))
        CancelButton = closebutton
        ClientSize = New Size(920, 560)
        Controls.Add(mainLayout)
        MinimumSize = New Size(760, 500)
        Name = "frm_loyalty_editor"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Loyalty Setup"
        mainLayout.ResumeLayout(False)
        actionBar.LeftPanel.ResumeLayout(False)
        actionBar.RightPanel.ResumeLayout(False)
        titlePanel.ResumeLayout(False)
        editorCard.BodyPanel.ResumeLayout(False)
        detailsLayout.ResumeLayout(False)
        detailsLayout.PerformLayout()
        CType(nm_discount, ComponentModel.ISupportInitialize).EndInit()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        CType(dg_discount_details, ComponentModel.ISupportInitialize).EndInit()
        TabPage2.ResumeLayout(False)
        pointsLayout.ResumeLayout(False)
        CType(dg_details, ComponentModel.ISupportInitialize).EndInit()
        pointsActions.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents mainLayout As TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents titlePanel As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblSubtitle As Label
    Friend WithEvents Button10 As Button
    Friend WithEvents closebutton As Button
    Friend WithEvents editorCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents detailsLayout As TableLayoutPanel
    Friend WithEvents txt_code As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_name As TextBox
    Friend WithEvents dg_details As DataGridView
    Friend WithEvents btn_remove As Button
    Friend WithEvents btn_add As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents cmb_card_mode As ComboBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents dg_discount_details As DataGridView
    Friend WithEvents nm_discount As NumericUpDown
    Friend WithEvents pointsLayout As TableLayoutPanel
    Friend WithEvents pointsActions As FlowLayoutPanel
    Friend WithEvents ToolTip1 As ToolTip
End Class
