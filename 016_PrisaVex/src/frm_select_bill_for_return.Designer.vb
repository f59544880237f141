<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_select_bill_for_return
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btn_return_selected = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btn_return_all = New System.Windows.Forms.Button()
        Me.txt_barcode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_items = New System.Windows.Forms.Button()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.lbl_alert = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Bill No."
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(95, 10)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(235, 30)
        Me.TextBox1.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(13, 85)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(762, 264)
        Me.DataGridView1.TabIndex = 2
        '
        'btn_return_selected
        '
        Me.btn_return_selected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_return_selected.Location = New System.Drawing.Point(654, 389)
        Me.btn_return_selected.Name = "btn_return_selected"
        Me.btn_return_selected.Size = New System.Drawing.Size(121, 32)
        Me.btn_return_selected.TabIndex = 3
        Me.btn_return_selected.Text = "Return Selected"
        Me.btn_return_selected.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(12, 389)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(121, 32)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button3.Image = Global.PrisaVex.My.Resources.Resources.Printer
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(139, 389)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(121, 32)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Print"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.UseVisualStyleBackColor = True
        '
        'btn_return_all
        '
        Me.btn_return_all.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_return_all.Location = New System.Drawing.Point(504, 389)
        Me.btn_return_all.Name = "btn_return_all"
        Me.btn_return_all.Size = New System.Drawing.Size(121, 32)
        Me.btn_return_all.TabIndex = 6
        Me.btn_return_all.Text = "Return All"
        Me.btn_return_all.UseVisualStyleBackColor = True
        '
        'txt_barcode
        '
        Me.txt_barcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_barcode.Location = New System.Drawing.Point(95, 46)
        Me.txt_barcode.Name = "txt_barcode"
        Me.txt_barcode.Size = New System.Drawing.Size(235, 30)
        Me.txt_barcode.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Item"
        '
        'btn_items
        '
        Me.btn_items.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_items.BackColor = System.Drawing.Color.Transparent
        Me.btn_items.BackgroundImage = Global.PrisaVex.My.Resources.Resources.buttoneff75x60
        Me.btn_items.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_items.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_items.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_items.FlatAppearance.BorderSize = 0
        Me.btn_items.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_items.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_items.ForeColor = System.Drawing.Color.DimGray
        Me.btn_items.Image = Global.PrisaVex.My.Resources.Resources.filefind
        Me.btn_items.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_items.Location = New System.Drawing.Point(398, 41)
        Me.btn_items.Name = "btn_items"
        Me.btn_items.Size = New System.Drawing.Size(110, 30)
        Me.btn_items.TabIndex = 10
        Me.btn_items.TabStop = False
        Me.btn_items.Text = "Find Item"
        Me.btn_items.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_items.UseVisualStyleBackColor = False
        '
        'btn_find
        '
        Me.btn_find.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_find.BackColor = System.Drawing.Color.Transparent
        Me.btn_find.BackgroundImage = Global.PrisaVex.My.Resources.Resources.buttoneff75x60
        Me.btn_find.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_find.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_find.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_find.FlatAppearance.BorderSize = 0
        Me.btn_find.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_find.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_find.ForeColor = System.Drawing.Color.DimGray
        Me.btn_find.Image = Global.PrisaVex.My.Resources.Resources.agree32
        Me.btn_find.Location = New System.Drawing.Point(336, 9)
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Size = New System.Drawing.Size(56, 67)
        Me.btn_find.TabIndex = 11
        Me.btn_find.TabStop = False
        Me.btn_find.UseVisualStyleBackColor = False
        '
        'lbl_alert
        '
        Me.lbl_alert.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lbl_alert.AutoSize = True
        Me.lbl_alert.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.lbl_alert.ForeColor = System.Drawing.Color.Red
        Me.lbl_alert.Location = New System.Drawing.Point(228, 353)
        Me.lbl_alert.Name = "lbl_alert"
        Me.lbl_alert.Size = New System.Drawing.Size(285, 17)
        Me.lbl_alert.TabIndex = 9
        Me.lbl_alert.Text = "Sorry,can not return bill paid by point system"
        Me.lbl_alert.Visible = False
        '
        'frm_select_bill_for_return
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(787, 427)
        Me.Controls.Add(Me.btn_find)
        Me.Controls.Add(Me.btn_items)
        Me.Controls.Add(Me.lbl_alert)
        Me.Controls.Add(Me.txt_barcode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btn_return_all)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.btn_return_selected)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "frm_select_bill_for_return"
        Me.Text = "Find Bill"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btn_return_selected As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents btn_return_all As System.Windows.Forms.Button
    Friend WithEvents txt_barcode As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btn_items As Button
    Friend WithEvents btn_find As Button
    Friend WithEvents lbl_alert As Label
End Class
