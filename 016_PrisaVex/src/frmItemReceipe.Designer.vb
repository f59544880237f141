<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemReceipe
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.rootLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.actionBar = New MaxBootstrapWinFormsControls.usrBsActionBar()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.closebutton = New System.Windows.Forms.Button()
        Me.btnKeyboard = New System.Windows.Forms.Button()
        Me.itemCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.itemLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txtItemCode = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtItemName = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cboSizes = New MaxBootstrapWinFormsControls.usrBsComboField()
        Me.txtBarcode = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.recipeGridCard = New MaxBootstrapWinFormsControls.usrBsGridCard()
        Me.recipeContentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblRecipeStatus = New System.Windows.Forms.Label()
        Me.recipeGridLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDeleteHeader = New System.Windows.Forms.Button()
        Me.btnAddReceipe = New System.Windows.Forms.Button()
        Me.costCard = New MaxBootstrapWinFormsControls.usrBsCard()
        Me.costLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.txtTotalCost = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtSalesPrice = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.txtCostDifference = New MaxBootstrapWinFormsControls.usrBsTextField()
        Me.lblLineCount = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.rootLayout.SuspendLayout()
        Me.itemCard.BodyPanel.SuspendLayout()
        Me.itemLayout.SuspendLayout()
        Me.recipeGridCard.BodyPanel.SuspendLayout()
        Me.recipeContentLayout.SuspendLayout()
        Me.recipeGridLayout.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.costCard.BodyPanel.SuspendLayout()
        Me.costLayout.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rootLayout
        '
        Me.rootLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.rootLayout.ColumnCount = 1
        Me.rootLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.Controls.Add(Me.actionBar, 0, 0)
        Me.rootLayout.Controls.Add(Me.itemCard, 0, 1)
        Me.rootLayout.Controls.Add(Me.recipeGridCard, 0, 2)
        Me.rootLayout.Controls.Add(Me.costCard, 0, 3)
        Me.rootLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rootLayout.Location = New System.Drawing.Point(0, 0)
        Me.rootLayout.Name = "rootLayout"
        Me.rootLayout.Padding = New System.Windows.Forms.Padding(12)
        Me.rootLayout.RowCount = 4
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 172.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.rootLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.rootLayout.Size = New System.Drawing.Size(1101, 729)
        Me.rootLayout.TabIndex = 0
        '
        'actionBar
        '
        Me.actionBar.AccessibleName = "Item recipe actions"
        Me.actionBar.BackColor = System.Drawing.Color.Transparent
        Me.actionBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.actionBar.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.actionBar.Location = New System.Drawing.Point(12, 12)
        Me.actionBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.actionBar.Name = "actionBar"
        Me.actionBar.Padding = New System.Windows.Forms.Padding(12, 8, 12, 8)
        Me.actionBar.Size = New System.Drawing.Size(1077, 56)
        Me.actionBar.TabIndex = 0
        '
        'actionBar.LeftPanel
        '
        Me.actionBar.LeftPanel.Controls.Add(Me.btnSave)
        Me.actionBar.LeftPanel.Controls.Add(Me.btnKeyboard)
        '
        'actionBar.RightPanel
        '
        Me.actionBar.RightPanel.Controls.Add(Me.closebutton)
        '
        'btnSave
        '
        Me.btnSave.AccessibleName = "Save item recipe"
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSave.FlatAppearance.BorderSize = 0
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Image = My.Resources.Resources.Save
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(0, 0)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.btnSave.MinimumSize = New System.Drawing.Size(112, 40)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btnSave.Size = New System.Drawing.Size(112, 40)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save recipe")
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'closebutton
        '
        Me.closebutton.AccessibleName = "Close item recipe"
        Me.closebutton.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.closebutton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.closebutton.FlatAppearance.BorderSize = 0
        Me.closebutton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.closebutton.ForeColor = System.Drawing.Color.White
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.closebutton.Location = New System.Drawing.Point(156, 0)
        Me.closebutton.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.closebutton.MinimumSize = New System.Drawing.Size(104, 40)
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.closebutton.Size = New System.Drawing.Size(104, 40)
        Me.closebutton.TabIndex = 1
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.closebutton, "Close")
        Me.closebutton.UseVisualStyleBackColor = False
        '
        'btnKeyboard
        '
        Me.btnKeyboard.AccessibleName = "Open on-screen keyboard"
        Me.btnKeyboard.BackColor = System.Drawing.Color.White
        Me.btnKeyboard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnKeyboard.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.btnKeyboard.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnKeyboard.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnKeyboard.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.btnKeyboard.Image = My.Resources.Resources.Keyboard24
        Me.btnKeyboard.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnKeyboard.Location = New System.Drawing.Point(16, 0)
        Me.btnKeyboard.Margin = New System.Windows.Forms.Padding(4, 0, 8, 0)
        Me.btnKeyboard.MinimumSize = New System.Drawing.Size(128, 40)
        Me.btnKeyboard.Name = "btnKeyboard"
        Me.btnKeyboard.Padding = New System.Windows.Forms.Padding(10, 0, 12, 0)
        Me.btnKeyboard.Size = New System.Drawing.Size(128, 40)
        Me.btnKeyboard.TabIndex = 2
        Me.btnKeyboard.Text = "Keyboard"
        Me.btnKeyboard.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnKeyboard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnKeyboard, "Open on-screen keyboard")
        Me.btnKeyboard.UseVisualStyleBackColor = False
        '
        'itemCard
        '
        Me.itemCard.AccessibleName = "Finished item section"
        Me.itemCard.BackColor = System.Drawing.Color.White
        Me.itemCard.BodyBackColor = System.Drawing.Color.White
        '
        'itemCard.BodyPanel
        '
        Me.itemCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.itemCard.BodyPanel.Controls.Add(Me.itemLayout)
        Me.itemCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemCard.BodyPanel.Location = New System.Drawing.Point(6, 36)
        Me.itemCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.itemCard.BodyPanel.Name = "contentPanel"
        Me.itemCard.BodyPanel.Size = New System.Drawing.Size(1063, 120)
        Me.itemCard.BodyPanel.TabIndex = 1
        Me.itemCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.itemCard.CardBackColor = System.Drawing.Color.White
        Me.itemCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.itemCard.Location = New System.Drawing.Point(12, 76)
        Me.itemCard.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.itemCard.Name = "itemCard"
        Me.itemCard.Size = New System.Drawing.Size(1077, 164)
        Me.itemCard.TabIndex = 1
        Me.itemCard.Title = "Finished Item"
        Me.itemCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'itemLayout
        '
        Me.itemLayout.ColumnCount = 12
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333332!))
        Me.itemLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333336!))
        Me.itemLayout.Controls.Add(Me.txtItemCode, 0, 0)
        Me.itemLayout.Controls.Add(Me.txtItemName, 2, 0)
        Me.itemLayout.Controls.Add(Me.btn_find, 9, 0)
        Me.itemLayout.Controls.Add(Me.Button1, 10, 0)
        Me.itemLayout.Controls.Add(Me.cboSizes, 0, 1)
        Me.itemLayout.Controls.Add(Me.txtBarcode, 8, 1)
        Me.itemLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itemLayout.Location = New System.Drawing.Point(0, 0)
        Me.itemLayout.Name = "itemLayout"
        Me.itemLayout.RowCount = 2
        Me.itemLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.itemLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.itemLayout.Size = New System.Drawing.Size(1063, 120)
        Me.itemLayout.TabIndex = 0
        '
        'txtItemCode
        '
        Me.txtItemCode.AccessibleName = "Finished item code"
        Me.txtItemCode.BackColor = System.Drawing.Color.White
        Me.txtItemCode.Caption = "Item Code"
        Me.itemLayout.SetColumnSpan(Me.txtItemCode, 2)
        Me.txtItemCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtItemCode.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtItemCode.Location = New System.Drawing.Point(0, 0)
        Me.txtItemCode.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me.txtItemCode.Multiline = False
        Me.txtItemCode.Name = "txtItemCode"
        Me.txtItemCode.ReadOnly = True
        Me.txtItemCode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtItemCode.Size = New System.Drawing.Size(168, 49)
        Me.txtItemCode.TabIndex = 0
        Me.txtItemCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtItemCode.UseSystemPasswordChar = False
        '
        'txtItemName
        '
        Me.txtItemName.AccessibleName = "Finished item name"
        Me.txtItemName.BackColor = System.Drawing.Color.White
        Me.txtItemName.Caption = "Item Name"
        Me.itemLayout.SetColumnSpan(Me.txtItemName, 7)
        Me.txtItemName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtItemName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtItemName.Location = New System.Drawing.Point(176, 0)
        Me.txtItemName.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me.txtItemName.Multiline = False
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.ReadOnly = True
        Me.txtItemName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtItemName.Size = New System.Drawing.Size(608, 49)
        Me.txtItemName.TabIndex = 1
        Me.txtItemName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtItemName.UseSystemPasswordChar = False
        '
        'btn_find
        '
        Me.btn_find.AccessibleName = "Find finished item"
        Me.btn_find.BackColor = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.btn_find.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_find.FlatAppearance.BorderSize = 0
        Me.btn_find.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_find.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.btn_find.ForeColor = System.Drawing.Color.White
        Me.btn_find.Image = My.Resources.Resources.icons8_search_16
        Me.btn_find.Location = New System.Drawing.Point(792, 0)
        Me.btn_find.Margin = New System.Windows.Forms.Padding(0, 0, 8, 6)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(80, 49)
        Me.btn_find.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btn_find, "Find finished item")
        Me.btn_find.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.AccessibleName = "Refresh item sizes"
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.itemLayout.SetColumnSpan(Me.Button1, 2)
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(880, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(183, 49)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Refresh Sizes"
        Me.ToolTip1.SetToolTip(Me.Button1, "Reload item sizes and barcodes")
        Me.Button1.UseVisualStyleBackColor = False
        '
        'cboSizes
        '
        Me.cboSizes.AccessibleName = "Finished item size"
        Me.cboSizes.BackColor = System.Drawing.Color.White
        Me.cboSizes.Caption = "Size / Barcode"
        Me.itemLayout.SetColumnSpan(Me.cboSizes, 8)
        Me.cboSizes.DataSource = Nothing
        Me.cboSizes.DisplayMember = ""
        Me.cboSizes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboSizes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSizes.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.cboSizes.FormattingEnabled = True
        Me.cboSizes.Location = New System.Drawing.Point(0, 55)
        Me.cboSizes.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.cboSizes.Name = "cboSizes"
        Me.cboSizes.SelectedIndex = -1
        Me.cboSizes.SelectedItem = Nothing
        Me.cboSizes.SelectedValue = Nothing
        Me.cboSizes.Size = New System.Drawing.Size(696, 65)
        Me.cboSizes.TabIndex = 4
        Me.cboSizes.ValueMember = ""
        '
        'txtBarcode
        '
        Me.txtBarcode.AccessibleName = "Selected size barcode"
        Me.txtBarcode.BackColor = System.Drawing.Color.White
        Me.txtBarcode.Caption = "Selected Barcode"
        Me.itemLayout.SetColumnSpan(Me.txtBarcode, 4)
        Me.txtBarcode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBarcode.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtBarcode.Location = New System.Drawing.Point(704, 55)
        Me.txtBarcode.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBarcode.Multiline = False
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.ReadOnly = True
        Me.txtBarcode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtBarcode.Size = New System.Drawing.Size(359, 65)
        Me.txtBarcode.TabIndex = 5
        Me.txtBarcode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBarcode.UseSystemPasswordChar = False
        '
        'recipeGridCard
        '
        Me.recipeGridCard.AccessibleName = "Recipe ingredient grid section"
        Me.recipeGridCard.BackColor = System.Drawing.Color.White
        '
        'recipeGridCard.BodyPanel
        '
        Me.recipeGridCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.recipeGridCard.BodyPanel.Controls.Add(Me.recipeContentLayout)
        Me.recipeGridCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.recipeGridCard.BodyPanel.Location = New System.Drawing.Point(1, 43)
        Me.recipeGridCard.BodyPanel.Margin = New System.Windows.Forms.Padding(1)
        Me.recipeGridCard.BodyPanel.Name = "contentPanel"
        Me.recipeGridCard.BodyPanel.Size = New System.Drawing.Size(1073, 331)
        Me.recipeGridCard.BodyPanel.TabIndex = 1
        Me.recipeGridCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.recipeGridCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.recipeGridCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.recipeGridCard.Location = New System.Drawing.Point(12, 248)
        Me.recipeGridCard.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.recipeGridCard.Name = "recipeGridCard"
        Me.recipeGridCard.Size = New System.Drawing.Size(1077, 377)
        Me.recipeGridCard.SummaryText = "0 ingredient lines"
        Me.recipeGridCard.TabIndex = 2
        Me.recipeGridCard.Title = "Recipe Ingredients"
        '
        'recipeContentLayout
        '
        Me.recipeContentLayout.ColumnCount = 1
        Me.recipeContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.recipeContentLayout.Controls.Add(Me.lblRecipeStatus, 0, 0)
        Me.recipeContentLayout.Controls.Add(Me.recipeGridLayout, 0, 1)
        Me.recipeContentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.recipeContentLayout.Location = New System.Drawing.Point(0, 0)
        Me.recipeContentLayout.Name = "recipeContentLayout"
        Me.recipeContentLayout.RowCount = 2
        Me.recipeContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.recipeContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.recipeContentLayout.Size = New System.Drawing.Size(1073, 331)
        Me.recipeContentLayout.TabIndex = 0
        '
        'lblRecipeStatus
        '
        Me.lblRecipeStatus.AccessibleName = "Recipe status"
        Me.lblRecipeStatus.AutoEllipsis = True
        Me.lblRecipeStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblRecipeStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRecipeStatus.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.lblRecipeStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.lblRecipeStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblRecipeStatus.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.lblRecipeStatus.Name = "lblRecipeStatus"
        Me.lblRecipeStatus.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.lblRecipeStatus.Size = New System.Drawing.Size(1073, 24)
        Me.lblRecipeStatus.TabIndex = 0
        Me.lblRecipeStatus.Text = "No item selected."
        Me.lblRecipeStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'recipeGridLayout
        '
        Me.recipeGridLayout.ColumnCount = 2
        Me.recipeGridLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.recipeGridLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.recipeGridLayout.Controls.Add(Me.DataGridView1, 0, 0)
        Me.recipeGridLayout.Controls.Add(Me.Panel1, 1, 0)
        Me.recipeGridLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.recipeGridLayout.Location = New System.Drawing.Point(0, 32)
        Me.recipeGridLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.recipeGridLayout.Name = "recipeGridLayout"
        Me.recipeGridLayout.RowCount = 1
        Me.recipeGridLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.recipeGridLayout.Size = New System.Drawing.Size(1073, 299)
        Me.recipeGridLayout.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(59, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(41, Byte), Integer), CType(CType(59, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.ColumnHeadersHeight = 34
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(24, Byte), Integer), CType(CType(39, Byte), Integer))
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.GridColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 9.0!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(81, Byte), Integer))
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.RowHeadersWidth = 32
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(911, 299)
        Me.DataGridView1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.Panel1.Controls.Add(Me.btnDeleteHeader)
        Me.Panel1.Controls.Add(Me.btnAddReceipe)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(919, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel1.Size = New System.Drawing.Size(154, 299)
        Me.Panel1.TabIndex = 1
        '
        'btnDeleteHeader
        '
        Me.btnDeleteHeader.AccessibleName = "Remove selected ingredients"
        Me.btnDeleteHeader.BackColor = System.Drawing.Color.White
        Me.btnDeleteHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnDeleteHeader.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(113, Byte), Integer), CType(CType(113, Byte), Integer))
        Me.btnDeleteHeader.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteHeader.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.btnDeleteHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(185, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.btnDeleteHeader.Location = New System.Drawing.Point(10, 50)
        Me.btnDeleteHeader.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.btnDeleteHeader.Name = "btnDeleteHeader"
        Me.btnDeleteHeader.Size = New System.Drawing.Size(134, 40)
        Me.btnDeleteHeader.TabIndex = 1
        Me.btnDeleteHeader.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.btnDeleteHeader, "Remove selected ingredient lines")
        Me.btnDeleteHeader.UseVisualStyleBackColor = False
        '
        'btnAddReceipe
        '
        Me.btnAddReceipe.AccessibleName = "Add ingredient"
        Me.btnAddReceipe.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.btnAddReceipe.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnAddReceipe.FlatAppearance.BorderSize = 0
        Me.btnAddReceipe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddReceipe.Font = New System.Drawing.Font("Tahoma", 8.75!, System.Drawing.FontStyle.Bold)
        Me.btnAddReceipe.ForeColor = System.Drawing.Color.White
        Me.btnAddReceipe.Location = New System.Drawing.Point(10, 10)
        Me.btnAddReceipe.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.btnAddReceipe.Name = "btnAddReceipe"
        Me.btnAddReceipe.Size = New System.Drawing.Size(134, 40)
        Me.btnAddReceipe.TabIndex = 0
        Me.btnAddReceipe.Text = "Add Ingredient"
        Me.ToolTip1.SetToolTip(Me.btnAddReceipe, "Add ingredient to the selected size recipe")
        Me.btnAddReceipe.UseVisualStyleBackColor = False
        '
        'costCard
        '
        Me.costCard.AccessibleName = "Recipe cost summary"
        Me.costCard.BackColor = System.Drawing.Color.White
        Me.costCard.BodyBackColor = System.Drawing.Color.White
        '
        'costCard.BodyPanel
        '
        Me.costCard.BodyPanel.BackColor = System.Drawing.Color.White
        Me.costCard.BodyPanel.Controls.Add(Me.costLayout)
        Me.costCard.BodyPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.costCard.BodyPanel.Location = New System.Drawing.Point(6, 26)
        Me.costCard.BodyPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.costCard.BodyPanel.Name = "contentPanel"
        Me.costCard.BodyPanel.Size = New System.Drawing.Size(1063, 50)
        Me.costCard.BodyPanel.TabIndex = 1
        Me.costCard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.costCard.CardBackColor = System.Drawing.Color.White
        Me.costCard.CompactMode = True
        Me.costCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.costCard.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.costCard.Location = New System.Drawing.Point(12, 633)
        Me.costCard.Margin = New System.Windows.Forms.Padding(0)
        Me.costCard.Name = "costCard"
        Me.costCard.Size = New System.Drawing.Size(1077, 84)
        Me.costCard.TabIndex = 3
        Me.costCard.Title = "Cost Summary"
        Me.costCard.TitleForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(23, Byte), Integer), CType(CType(42, Byte), Integer))
        '
        'costLayout
        '
        Me.costLayout.ColumnCount = 4
        Me.costLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.costLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.costLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.costLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.costLayout.Controls.Add(Me.txtTotalCost, 0, 0)
        Me.costLayout.Controls.Add(Me.txtSalesPrice, 1, 0)
        Me.costLayout.Controls.Add(Me.txtCostDifference, 2, 0)
        Me.costLayout.Controls.Add(Me.lblLineCount, 3, 0)
        Me.costLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.costLayout.Location = New System.Drawing.Point(0, 0)
        Me.costLayout.Name = "costLayout"
        Me.costLayout.RowCount = 1
        Me.costLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.costLayout.Size = New System.Drawing.Size(1063, 50)
        Me.costLayout.TabIndex = 0
        '
        'txtTotalCost
        '
        Me.txtTotalCost.AccessibleName = "Recipe cost"
        Me.txtTotalCost.BackColor = System.Drawing.Color.White
        Me.txtTotalCost.Caption = "Recipe Cost"
        Me.txtTotalCost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTotalCost.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtTotalCost.Location = New System.Drawing.Point(0, 0)
        Me.txtTotalCost.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.txtTotalCost.Multiline = False
        Me.txtTotalCost.Name = "txtTotalCost"
        Me.txtTotalCost.ReadOnly = True
        Me.txtTotalCost.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtTotalCost.Size = New System.Drawing.Size(257, 50)
        Me.txtTotalCost.TabIndex = 0
        Me.txtTotalCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTotalCost.UseSystemPasswordChar = False
        '
        'txtSalesPrice
        '
        Me.txtSalesPrice.AccessibleName = "Sales price"
        Me.txtSalesPrice.BackColor = System.Drawing.Color.White
        Me.txtSalesPrice.Caption = "Sales Price"
        Me.txtSalesPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSalesPrice.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtSalesPrice.Location = New System.Drawing.Point(265, 0)
        Me.txtSalesPrice.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.txtSalesPrice.Multiline = False
        Me.txtSalesPrice.Name = "txtSalesPrice"
        Me.txtSalesPrice.ReadOnly = True
        Me.txtSalesPrice.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtSalesPrice.Size = New System.Drawing.Size(257, 50)
        Me.txtSalesPrice.TabIndex = 1
        Me.txtSalesPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSalesPrice.UseSystemPasswordChar = False
        '
        'txtCostDifference
        '
        Me.txtCostDifference.AccessibleName = "Sales price less recipe cost"
        Me.txtCostDifference.BackColor = System.Drawing.Color.White
        Me.txtCostDifference.Caption = "Difference"
        Me.txtCostDifference.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCostDifference.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txtCostDifference.Location = New System.Drawing.Point(530, 0)
        Me.txtCostDifference.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.txtCostDifference.Multiline = False
        Me.txtCostDifference.Name = "txtCostDifference"
        Me.txtCostDifference.ReadOnly = True
        Me.txtCostDifference.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCostDifference.Size = New System.Drawing.Size(257, 50)
        Me.txtCostDifference.TabIndex = 2
        Me.txtCostDifference.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCostDifference.UseSystemPasswordChar = False
        '
        'lblLineCount
        '
        Me.lblLineCount.AccessibleName = "Ingredient line count"
        Me.lblLineCount.AutoEllipsis = True
        Me.lblLineCount.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.lblLineCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLineCount.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblLineCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.lblLineCount.Location = New System.Drawing.Point(795, 0)
        Me.lblLineCount.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLineCount.Name = "lblLineCount"
        Me.lblLineCount.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.lblLineCount.Size = New System.Drawing.Size(268, 50)
        Me.lblLineCount.TabIndex = 3
        Me.lblLineCount.Text = "0 ingredient lines"
        Me.lblLineCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'frmItemReceipe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1101, 729)
        Me.Controls.Add(Me.rootLayout)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "frmItemReceipe"
        Me.Text = "Item Recipe"
        Me.rootLayout.ResumeLayout(False)
        Me.itemCard.BodyPanel.ResumeLayout(False)
        Me.itemLayout.ResumeLayout(False)
        Me.recipeGridCard.BodyPanel.ResumeLayout(False)
        Me.recipeContentLayout.ResumeLayout(False)
        Me.recipeGridLayout.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.costCard.BodyPanel.ResumeLayout(False)
        Me.costLayout.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rootLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents actionBar As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents closebutton As System.Windows.Forms.Button
    Friend WithEvents btnKeyboard As System.Windows.Forms.Button
    Friend WithEvents itemCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents itemLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtItemCode As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtItemName As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents btn_find As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cboSizes As MaxBootstrapWinFormsControls.usrBsComboField
    Friend WithEvents txtBarcode As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents recipeGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents recipeContentLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblRecipeStatus As System.Windows.Forms.Label
    Friend WithEvents recipeGridLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDeleteHeader As System.Windows.Forms.Button
    Friend WithEvents btnAddReceipe As System.Windows.Forms.Button
    Friend WithEvents costCard As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents costLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtTotalCost As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtSalesPrice As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtCostDifference As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents lblLineCount As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
