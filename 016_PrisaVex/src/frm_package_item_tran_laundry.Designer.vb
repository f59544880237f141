<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_package_item_tran_laundry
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New MyListBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txt_book_ref = New System.Windows.Forms.TextBox()
        Me.lbl_book_ref = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.chk_auto_price = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbl_unit_price = New System.Windows.Forms.Label()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_package_level = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.flo_items = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_find_item = New System.Windows.Forms.Button()
        Me.btn_add_all = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(700, 349)
        Me.Panel1.TabIndex = 8
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ListBox1)
        Me.GroupBox6.Controls.Add(Me.Button7)
        Me.GroupBox6.Controls.Add(Me.Button11)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(0, 105)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox6.Size = New System.Drawing.Size(700, 130)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Groups"
        '
        'ListBox1
        '
        Me.ListBox1.ColumnWidth = 75
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.ItemHeight = 60
        Me.ListBox1.Location = New System.Drawing.Point(56, 19)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox1.MultiColumn = True
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ShowScrollbar = False
        Me.ListBox1.Size = New System.Drawing.Size(588, 107)
        Me.ListBox1.TabIndex = 4
        '
        'Button7
        '
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button7.Image = My.Resources.Resources.Fleche_Haut_2
        Me.Button7.Location = New System.Drawing.Point(644, 19)
        Me.Button7.Margin = New System.Windows.Forms.Padding(4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(52, 107)
        Me.Button7.TabIndex = 3
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button11.Image = My.Resources.Resources.Fleche_Bas_2
        Me.Button11.Location = New System.Drawing.Point(4, 19)
        Me.Button11.Margin = New System.Windows.Forms.Padding(4)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(52, 107)
        Me.Button11.TabIndex = 2
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txt_book_ref)
        Me.Panel2.Controls.Add(Me.lbl_book_ref)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.chk_auto_price)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.lbl_unit_price)
        Me.Panel2.Controls.Add(Me.txt_item_name)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.txt_item_code)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.lbl_package_level)
        Me.Panel2.Controls.Add(Me.Label51)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(700, 105)
        Me.Panel2.TabIndex = 7
        '
        'txt_book_ref
        '
        Me.txt_book_ref.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_book_ref.Location = New System.Drawing.Point(119, 60)
        Me.txt_book_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_book_ref.Name = "txt_book_ref"
        Me.txt_book_ref.Size = New System.Drawing.Size(167, 36)
        Me.txt_book_ref.TabIndex = 11
        '
        'lbl_book_ref
        '
        Me.lbl_book_ref.AutoSize = True
        Me.lbl_book_ref.Location = New System.Drawing.Point(16, 75)
        Me.lbl_book_ref.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_book_ref.Name = "lbl_book_ref"
        Me.lbl_book_ref.Size = New System.Drawing.Size(89, 17)
        Me.lbl_book_ref.TabIndex = 10
        Me.lbl_book_ref.Text = "Booking Ref."
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Image = My.Resources.Resources.cancel32
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(557, 4)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(139, 60)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Cancel"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        '
        'chk_auto_price
        '
        Me.chk_auto_price.AutoSize = True
        Me.chk_auto_price.Enabled = False
        Me.chk_auto_price.Location = New System.Drawing.Point(681, 37)
        Me.chk_auto_price.Margin = New System.Windows.Forms.Padding(4)
        Me.chk_auto_price.Name = "chk_auto_price"
        Me.chk_auto_price.Size = New System.Drawing.Size(18, 17)
        Me.chk_auto_price.TabIndex = 9
        Me.chk_auto_price.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(556, 38)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 17)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Auto Price"
        '
        'lbl_unit_price
        '
        Me.lbl_unit_price.AutoSize = True
        Me.lbl_unit_price.Location = New System.Drawing.Point(135, 38)
        Me.lbl_unit_price.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_unit_price.Name = "lbl_unit_price"
        Me.lbl_unit_price.Size = New System.Drawing.Size(16, 17)
        Me.lbl_unit_price.TabIndex = 4
        Me.lbl_unit_price.Text = "0"
        '
        'txt_item_name
        '
        Me.txt_item_name.Location = New System.Drawing.Point(232, 6)
        Me.txt_item_name.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.ReadOnly = True
        Me.txt_item_name.Size = New System.Drawing.Size(468, 22)
        Me.txt_item_name.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 38)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Total Amt."
        '
        'txt_item_code
        '
        Me.txt_item_code.Location = New System.Drawing.Point(119, 6)
        Me.txt_item_code.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.ReadOnly = True
        Me.txt_item_code.Size = New System.Drawing.Size(108, 22)
        Me.txt_item_code.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Item"
        '
        'lbl_package_level
        '
        Me.lbl_package_level.AutoSize = True
        Me.lbl_package_level.Location = New System.Drawing.Point(440, 38)
        Me.lbl_package_level.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_package_level.Name = "lbl_package_level"
        Me.lbl_package_level.Size = New System.Drawing.Size(16, 17)
        Me.lbl_package_level.TabIndex = 4
        Me.lbl_package_level.Text = "0"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(317, 38)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(100, 17)
        Me.Label51.TabIndex = 3
        Me.Label51.Text = "Package Items"
        '
        'flo_items
        '
        Me.flo_items.AutoScroll = True
        Me.flo_items.BackColor = System.Drawing.Color.White
        Me.flo_items.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.flo_items.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flo_items.Location = New System.Drawing.Point(0, 0)
        Me.flo_items.Margin = New System.Windows.Forms.Padding(4)
        Me.flo_items.Name = "flo_items"
        Me.flo_items.Size = New System.Drawing.Size(1062, 349)
        Me.flo_items.TabIndex = 6
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btn_cancel)
        Me.Panel3.Controls.Add(Me.btn_find_item)
        Me.Panel3.Controls.Add(Me.btn_add_all)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 349)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1062, 48)
        Me.Panel3.TabIndex = 9
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(3, 7)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(240, 37)
        Me.btn_cancel.TabIndex = 4
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'btn_find_item
        '
        Me.btn_find_item.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_find_item.Image = My.Resources.Resources.filefind
        Me.btn_find_item.Location = New System.Drawing.Point(209, 8)
        Me.btn_find_item.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_find_item.Name = "btn_find_item"
        Me.btn_find_item.Size = New System.Drawing.Size(150, 42)
        Me.btn_find_item.TabIndex = 3
        Me.btn_find_item.Text = "Find Item"
        Me.btn_find_item.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_find_item.UseVisualStyleBackColor = True
        Me.btn_find_item.Visible = False
        '
        'btn_add_all
        '
        Me.btn_add_all.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_add_all.Location = New System.Drawing.Point(367, 11)
        Me.btn_add_all.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_add_all.Name = "btn_add_all"
        Me.btn_add_all.Size = New System.Drawing.Size(123, 37)
        Me.btn_add_all.TabIndex = 2
        Me.btn_add_all.Text = "Add All"
        Me.btn_add_all.UseVisualStyleBackColor = True
        Me.btn_add_all.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(818, 5)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(240, 37)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Submit"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1062, 349)
        Me.SplitContainer1.SplitterDistance = 349
        Me.SplitContainer1.SplitterWidth = 13
        Me.SplitContainer1.TabIndex = 10
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 74)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 35
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(349, 275)
        Me.DataGridView1.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button3.Image = My.Resources.Resources.Closeing24
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(0, 30)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(349, 44)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Remove"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(4)
        Me.Label1.Size = New System.Drawing.Size(154, 30)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Selected Services"
        '
        'frm_package_item_tran_laundry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1062, 397)
        Me.Controls.Add(Me.flo_items)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frm_package_item_tran_laundry"
        Me.Text = "Package Item"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents flo_items As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As MyListBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents lbl_package_level As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_item_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_code As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_add_all As System.Windows.Forms.Button
    Friend WithEvents lbl_unit_price As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chk_auto_price As System.Windows.Forms.CheckBox
    Friend WithEvents txt_book_ref As System.Windows.Forms.TextBox
    Friend WithEvents lbl_book_ref As System.Windows.Forms.Label
    Friend WithEvents btn_find_item As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
