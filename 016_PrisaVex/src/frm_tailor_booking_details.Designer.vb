<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_tailor_booking_details
    Inherits PrisaVex.MyFrmStyle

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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Label1 = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Button3 = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.flo_items = New System.Windows.Forms.FlowLayoutPanel
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.ListBox1 = New PrisaVex.MyListBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btn_tailor = New System.Windows.Forms.Button
        Me.txt_book_ref = New System.Windows.Forms.TextBox
        Me.lbl_book_ref = New System.Windows.Forms.Label
        Me.txt_tailor_name = New System.Windows.Forms.TextBox
        Me.txt_tailor_code = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btn_add_all = New System.Windows.Forms.Button
        Me.btn_close = New System.Windows.Forms.Button
        Me.btn_save = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btn_find_item = New System.Windows.Forms.Button
        Me.btn_new_booking = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 61)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 35
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(292, 292)
        Me.DataGridView1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3)
        Me.Label1.Size = New System.Drawing.Size(168, 25)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Selected Measurements"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 49)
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
        Me.SplitContainer1.Size = New System.Drawing.Size(894, 353)
        Me.SplitContainer1.SplitterDistance = 292
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 12
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button3.Image = My.Resources.Resources.Closeing24
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(0, 25)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(292, 36)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Remove"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.flo_items)
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(592, 353)
        Me.Panel1.TabIndex = 8
        '
        'flo_items
        '
        Me.flo_items.AutoScroll = True
        Me.flo_items.BackColor = System.Drawing.Color.White
        Me.flo_items.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.flo_items.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flo_items.Location = New System.Drawing.Point(0, 106)
        Me.flo_items.Name = "flo_items"
        Me.flo_items.Size = New System.Drawing.Size(592, 247)
        Me.flo_items.TabIndex = 6
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ListBox1)
        Me.GroupBox6.Controls.Add(Me.Button7)
        Me.GroupBox6.Controls.Add(Me.Button11)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(592, 106)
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
        Me.ListBox1.Location = New System.Drawing.Point(42, 16)
        Me.ListBox1.MultiColumn = True
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ShowScrollbar = False
        Me.ListBox1.Size = New System.Drawing.Size(508, 87)
        Me.ListBox1.TabIndex = 4
        '
        'Button7
        '
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button7.Image = My.Resources.Resources.Fleche_Haut_2
        Me.Button7.Location = New System.Drawing.Point(550, 16)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(39, 87)
        Me.Button7.TabIndex = 3
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button11.Image = My.Resources.Resources.Fleche_Bas_2
        Me.Button11.Location = New System.Drawing.Point(3, 16)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(39, 87)
        Me.Button11.TabIndex = 2
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.btn_tailor)
        Me.Panel2.Controls.Add(Me.txt_book_ref)
        Me.Panel2.Controls.Add(Me.lbl_book_ref)
        Me.Panel2.Controls.Add(Me.txt_tailor_name)
        Me.Panel2.Controls.Add(Me.txt_tailor_code)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(156, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(565, 36)
        Me.Panel2.TabIndex = 7
        '
        'btn_tailor
        '
        Me.btn_tailor.Image = My.Resources.Resources.filefind
        Me.btn_tailor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_tailor.Location = New System.Drawing.Point(308, 3)
        Me.btn_tailor.Name = "btn_tailor"
        Me.btn_tailor.Size = New System.Drawing.Size(75, 30)
        Me.btn_tailor.TabIndex = 12
        Me.btn_tailor.Text = "Find"
        Me.btn_tailor.UseVisualStyleBackColor = True
        '
        'txt_book_ref
        '
        Me.txt_book_ref.Location = New System.Drawing.Point(517, 8)
        Me.txt_book_ref.Name = "txt_book_ref"
        Me.txt_book_ref.ReadOnly = True
        Me.txt_book_ref.Size = New System.Drawing.Size(127, 20)
        Me.txt_book_ref.TabIndex = 11
        '
        'lbl_book_ref
        '
        Me.lbl_book_ref.AutoSize = True
        Me.lbl_book_ref.Location = New System.Drawing.Point(430, 12)
        Me.lbl_book_ref.Name = "lbl_book_ref"
        Me.lbl_book_ref.Size = New System.Drawing.Size(69, 13)
        Me.lbl_book_ref.TabIndex = 10
        Me.lbl_book_ref.Text = "Booking Ref."
        '
        'txt_tailor_name
        '
        Me.txt_tailor_name.Location = New System.Drawing.Point(168, 8)
        Me.txt_tailor_name.Name = "txt_tailor_name"
        Me.txt_tailor_name.ReadOnly = True
        Me.txt_tailor_name.Size = New System.Drawing.Size(138, 20)
        Me.txt_tailor_name.TabIndex = 7
        '
        'txt_tailor_code
        '
        Me.txt_tailor_code.Location = New System.Drawing.Point(76, 8)
        Me.txt_tailor_code.Name = "txt_tailor_code"
        Me.txt_tailor_code.ReadOnly = True
        Me.txt_tailor_code.Size = New System.Drawing.Size(89, 20)
        Me.txt_tailor_code.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Tailor"
        '
        'btn_add_all
        '
        Me.btn_add_all.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_add_all.Image = My.Resources.Resources._190869_up_720x720
        Me.btn_add_all.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_add_all.Location = New System.Drawing.Point(324, 3)
        Me.btn_add_all.Name = "btn_add_all"
        Me.btn_add_all.Size = New System.Drawing.Size(146, 41)
        Me.btn_add_all.TabIndex = 2
        Me.btn_add_all.Text = "Add All"
        Me.btn_add_all.UseVisualStyleBackColor = True
        '
        'btn_close
        '
        Me.btn_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_close.Image = My.Resources.Resources.cancel32
        Me.btn_close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_close.Location = New System.Drawing.Point(744, 5)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(146, 41)
        Me.btn_close.TabIndex = 1
        Me.btn_close.Text = "Close"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'btn_save
        '
        Me.btn_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_save.Image = My.Resources.Resources.Save
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.Location = New System.Drawing.Point(745, 3)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(146, 41)
        Me.btn_save.TabIndex = 0
        Me.btn_save.Text = "Save"
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btn_find_item)
        Me.Panel3.Controls.Add(Me.btn_add_all)
        Me.Panel3.Controls.Add(Me.btn_save)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 402)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(894, 48)
        Me.Panel3.TabIndex = 11
        '
        'btn_find_item
        '
        Me.btn_find_item.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_find_item.Image = My.Resources.Resources.filefind
        Me.btn_find_item.Location = New System.Drawing.Point(3, 6)
        Me.btn_find_item.Name = "btn_find_item"
        Me.btn_find_item.Size = New System.Drawing.Size(289, 34)
        Me.btn_find_item.TabIndex = 4
        Me.btn_find_item.Text = "Find Item"
        Me.btn_find_item.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_find_item.UseVisualStyleBackColor = True
        '
        'btn_new_booking
        '
        Me.btn_new_booking.Image = My.Resources.Resources._New
        Me.btn_new_booking.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_new_booking.Location = New System.Drawing.Point(4, 4)
        Me.btn_new_booking.Name = "btn_new_booking"
        Me.btn_new_booking.Size = New System.Drawing.Size(146, 41)
        Me.btn_new_booking.TabIndex = 13
        Me.btn_new_booking.Text = "Open Booking"
        Me.btn_new_booking.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btn_close)
        Me.Panel4.Controls.Add(Me.btn_new_booking)
        Me.Panel4.Controls.Add(Me.Panel2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(894, 49)
        Me.Panel4.TabIndex = 14
        '
        'frm_tailor_booking_details
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 450)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "frm_tailor_booking_details"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Booking Details"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents flo_items As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As PrisaVex.MyListBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbl_book_ref As System.Windows.Forms.Label
    Friend WithEvents txt_tailor_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_tailor_code As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_add_all As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btn_new_booking As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txt_book_ref As System.Windows.Forms.TextBox
    Friend WithEvents btn_tailor As System.Windows.Forms.Button
    Friend WithEvents btn_find_item As System.Windows.Forms.Button
End Class
