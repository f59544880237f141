<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_distribute_needly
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.btn_save = New System.Windows.Forms.ToolStripButton()
        Me.btn_delete = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.btn_print = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_add_flat_needs = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btn_add_needy = New System.Windows.Forms.ToolStripButton()
        Me.btn_remove_needy = New System.Windows.Forms.ToolStripButton()
        Me.lbl_item = New System.Windows.Forms.Label()
        Me.cmb_items = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmb_inventory = New System.Windows.Forms.ComboBox()
        Me.txt_doc_date = New MaskedBoX()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_barcode = New System.Windows.Forms.TextBox()
        Me.txt_on_hand = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.lblDeptCodeTo = New System.Windows.Forms.Label()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.btn_save, Me.btn_delete, Me.closebutton, Me.btn_print, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(715, 54)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Button16
        '
        Me.Button16.AutoSize = False
        Me.Button16.BackColor = System.Drawing.Color.Transparent
        Me.Button16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button16.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button16.ForeColor = System.Drawing.Color.Black
        Me.Button16.Image = My.Resources.Resources._New
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button16.Name = "Button16"
        Me.Button16.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button16.Size = New System.Drawing.Size(75, 51)
        Me.Button16.Text = "New"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_save
        '
        Me.btn_save.AutoSize = False
        Me.btn_save.BackColor = System.Drawing.Color.Transparent
        Me.btn_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_save.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_save.ForeColor = System.Drawing.Color.Black
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(70, 51)
        Me.btn_save.Text = "Save"
        Me.btn_save.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_delete
        '
        Me.btn_delete.AutoSize = False
        Me.btn_delete.BackColor = System.Drawing.Color.Transparent
        Me.btn_delete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_delete.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_delete.ForeColor = System.Drawing.Color.Black
        Me.btn_delete.Image = My.Resources.Resources.Delete
        Me.btn_delete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_delete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_delete.Name = "btn_delete"
        Me.btn_delete.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.btn_delete.Size = New System.Drawing.Size(70, 51)
        Me.btn_delete.Text = "Delete"
        Me.btn_delete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'closebutton
        '
        Me.closebutton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.closebutton.BackColor = System.Drawing.Color.Transparent
        Me.closebutton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.closebutton.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.closebutton.ForeColor = System.Drawing.Color.Black
        Me.closebutton.Image = My.Resources.Resources.Closeing
        Me.closebutton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.closebutton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.closebutton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.closebutton.Name = "closebutton"
        Me.closebutton.Size = New System.Drawing.Size(63, 51)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_print
        '
        Me.btn_print.BackColor = System.Drawing.Color.Transparent
        Me.btn_print.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_print.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.btn_print.ForeColor = System.Drawing.Color.Black
        Me.btn_print.Image = My.Resources.Resources.Printer
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_print.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(106, 51)
        Me.btn_print.Text = "Print Delivery"
        Me.btn_print.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripButton1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ToolStripButton1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripButton1.Image = My.Resources.Resources.Printer
        Me.ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(163, 51)
        Me.ToolStripButton1.Text = "Print Summary Request"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btn_add_flat_needs)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.lbl_item)
        Me.GroupBox1.Controls.Add(Me.cmb_items)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmb_inventory)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_barcode)
        Me.GroupBox1.Controls.Add(Me.txt_on_hand)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Controls.Add(Me.btn_find)
        Me.GroupBox1.Controls.Add(Me.lblDeptCodeTo)
        Me.GroupBox1.Controls.Add(Me.txt_item_name)
        Me.GroupBox1.Controls.Add(Me.txt_item_code)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(691, 377)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'btn_add_flat_needs
        '
        Me.btn_add_flat_needs.Image = My.Resources.Resources.icons8_Plus_24
        Me.btn_add_flat_needs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_add_flat_needs.Location = New System.Drawing.Point(514, 41)
        Me.btn_add_flat_needs.Name = "btn_add_flat_needs"
        Me.btn_add_flat_needs.Size = New System.Drawing.Size(25, 25)
        Me.btn_add_flat_needs.TabIndex = 183
        Me.btn_add_flat_needs.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Controls.Add(Me.ToolStrip2)
        Me.Panel1.Location = New System.Drawing.Point(3, 156)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(685, 216)
        Me.Panel1.TabIndex = 91
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 25
        Me.DataGridView1.Size = New System.Drawing.Size(685, 216)
        Me.DataGridView1.TabIndex = 1
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_add_needy, Me.btn_remove_needy})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(1)
        Me.ToolStrip2.Size = New System.Drawing.Size(685, 28)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        Me.ToolStrip2.Visible = False
        '
        'btn_add_needy
        '
        Me.btn_add_needy.Image = My.Resources.Resources.add16x16
        Me.btn_add_needy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_add_needy.Margin = New System.Windows.Forms.Padding(3)
        Me.btn_add_needy.Name = "btn_add_needy"
        Me.btn_add_needy.Size = New System.Drawing.Size(86, 20)
        Me.btn_add_needy.Text = "Add Needy"
        '
        'btn_remove_needy
        '
        Me.btn_remove_needy.Image = My.Resources.Resources.delete16
        Me.btn_remove_needy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_remove_needy.Margin = New System.Windows.Forms.Padding(3)
        Me.btn_remove_needy.Name = "btn_remove_needy"
        Me.btn_remove_needy.Size = New System.Drawing.Size(117, 20)
        Me.btn_remove_needy.Text = "Remove Selected"
        '
        'lbl_item
        '
        Me.lbl_item.AutoSize = True
        Me.lbl_item.Location = New System.Drawing.Point(14, 49)
        Me.lbl_item.Name = "lbl_item"
        Me.lbl_item.Size = New System.Drawing.Size(59, 13)
        Me.lbl_item.TabIndex = 95
        Me.lbl_item.Text = "Item Name"
        '
        'cmb_items
        '
        Me.cmb_items.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_items.FormattingEnabled = True
        Me.cmb_items.Location = New System.Drawing.Point(123, 45)
        Me.cmb_items.Name = "cmb_items"
        Me.cmb_items.Size = New System.Drawing.Size(385, 21)
        Me.cmb_items.TabIndex = 94
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 93
        Me.Label5.Text = "Inventory"
        '
        'cmb_inventory
        '
        Me.cmb_inventory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_inventory.FormattingEnabled = True
        Me.cmb_inventory.Location = New System.Drawing.Point(123, 75)
        Me.cmb_inventory.Name = "cmb_inventory"
        Me.cmb_inventory.Size = New System.Drawing.Size(385, 21)
        Me.cmb_inventory.TabIndex = 92
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(353, 16)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(155, 26)
        Me.txt_doc_date.TabIndex = 38
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(278, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Doc Date"
        '
        'txt_barcode
        '
        Me.txt_barcode.Location = New System.Drawing.Point(364, 130)
        Me.txt_barcode.Name = "txt_barcode"
        Me.txt_barcode.ReadOnly = True
        Me.txt_barcode.Size = New System.Drawing.Size(114, 20)
        Me.txt_barcode.TabIndex = 90
        '
        'txt_on_hand
        '
        Me.txt_on_hand.Location = New System.Drawing.Point(123, 130)
        Me.txt_on_hand.Name = "txt_on_hand"
        Me.txt_on_hand.ReadOnly = True
        Me.txt_on_hand.Size = New System.Drawing.Size(114, 20)
        Me.txt_on_hand.TabIndex = 90
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(261, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 89
        Me.Label4.Text = "Barcode"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Doc Ref"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 134)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 89
        Me.Label1.Text = "Available Stock"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Location = New System.Drawing.Point(123, 19)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(114, 20)
        Me.txt_doc_ref.TabIndex = 37
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_find
        '
        Me.btn_find.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_find.Image = My.Resources.Resources.icons8_search_16
        Me.btn_find.Location = New System.Drawing.Point(479, 102)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(29, 24)
        Me.btn_find.TabIndex = 88
        Me.btn_find.UseVisualStyleBackColor = True
        '
        'lblDeptCodeTo
        '
        Me.lblDeptCodeTo.AutoSize = True
        Me.lblDeptCodeTo.Location = New System.Drawing.Point(14, 108)
        Me.lblDeptCodeTo.Name = "lblDeptCodeTo"
        Me.lblDeptCodeTo.Size = New System.Drawing.Size(44, 13)
        Me.lblDeptCodeTo.TabIndex = 86
        Me.lblDeptCodeTo.Text = "Product"
        '
        'txt_item_name
        '
        Me.txt_item_name.Location = New System.Drawing.Point(239, 104)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.ReadOnly = True
        Me.txt_item_name.Size = New System.Drawing.Size(239, 20)
        Me.txt_item_name.TabIndex = 87
        Me.txt_item_name.Text = " "
        '
        'txt_item_code
        '
        Me.txt_item_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.txt_item_code.Location = New System.Drawing.Point(123, 104)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.ReadOnly = True
        Me.txt_item_code.Size = New System.Drawing.Size(114, 20)
        Me.txt_item_code.TabIndex = 85
        '
        'frm_distribute_needly
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(715, 446)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MinimumSize = New System.Drawing.Size(590, 445)
        Me.Name = "frm_distribute_needly"
        Me.Text = "Distribute Needly"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Button16 As ToolStripButton
    Friend WithEvents btn_save As ToolStripButton
    Friend WithEvents btn_delete As ToolStripButton
    Friend WithEvents closebutton As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btn_find As Button
    Friend WithEvents lblDeptCodeTo As Label
    Friend WithEvents txt_item_name As TextBox
    Friend WithEvents txt_item_code As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_on_hand As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents btn_add_needy As ToolStripButton
    Friend WithEvents btn_remove_needy As ToolStripButton
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_doc_ref As TextBox
    Friend WithEvents txt_barcode As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents cmb_inventory As ComboBox
    Friend WithEvents btn_print As ToolStripButton
    Friend WithEvents lbl_item As Label
    Friend WithEvents cmb_items As ComboBox
    Friend WithEvents btn_add_flat_needs As Button
    Friend WithEvents ToolStripButton1 As ToolStripButton
End Class
