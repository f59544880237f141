<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Location_Transfer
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
        Me.Button15 = New System.Windows.Forms.ToolStripButton()
        Me.Button9 = New System.Windows.Forms.ToolStripButton()
        Me.Button1 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmb_loc_to = New System.Windows.Forms.ComboBox()
        Me.lbl_to_location = New System.Windows.Forms.Label()
        Me.cmb_loc_from = New System.Windows.Forms.ComboBox()
        Me.lbl_from_store = New System.Windows.Forms.Label()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_doc_date = New MaskedBoX()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Button10 = New System.Windows.Forms.ToolStripButton()
        Me.closebutton = New System.Windows.Forms.ToolStripButton()
        Me.Button16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.usr_sales1 = New usr_sales()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button15.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.Printer
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(64, 62)
        Me.Button15.Text = "Print"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Me.Button9.AutoSize = False
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.Image = My.Resources.Resources.filefind
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(75, 51)
        Me.Button9.Text = "Find"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.AutoSize = False
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = My.Resources.Resources.Delete
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Button1.Size = New System.Drawing.Size(70, 51)
        Me.Button1.Text = "Delete"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cmb_loc_to)
        Me.GroupBox1.Controls.Add(Me.lbl_to_location)
        Me.GroupBox1.Controls.Add(Me.cmb_loc_from)
        Me.GroupBox1.Controls.Add(Me.lbl_from_store)
        Me.GroupBox1.Controls.Add(Me.txt_rmarks)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.txt_other_ref)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 69)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1183, 160)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Document Header"
        '
        'cmb_loc_to
        '
        Me.cmb_loc_to.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loc_to.FormattingEnabled = True
        Me.cmb_loc_to.Location = New System.Drawing.Point(645, 87)
        Me.cmb_loc_to.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_loc_to.Name = "cmb_loc_to"
        Me.cmb_loc_to.Size = New System.Drawing.Size(224, 24)
        Me.cmb_loc_to.TabIndex = 64
        '
        'lbl_to_location
        '
        Me.lbl_to_location.AutoSize = True
        Me.lbl_to_location.Location = New System.Drawing.Point(535, 91)
        Me.lbl_to_location.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_to_location.Name = "lbl_to_location"
        Me.lbl_to_location.Size = New System.Drawing.Size(83, 17)
        Me.lbl_to_location.TabIndex = 63
        Me.lbl_to_location.Text = "To Location"
        '
        'cmb_loc_from
        '
        Me.cmb_loc_from.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_loc_from.FormattingEnabled = True
        Me.cmb_loc_from.Location = New System.Drawing.Point(176, 87)
        Me.cmb_loc_from.Margin = New System.Windows.Forms.Padding(4)
        Me.cmb_loc_from.Name = "cmb_loc_from"
        Me.cmb_loc_from.Size = New System.Drawing.Size(224, 24)
        Me.cmb_loc_from.TabIndex = 62
        '
        'lbl_from_store
        '
        Me.lbl_from_store.AutoSize = True
        Me.lbl_from_store.Location = New System.Drawing.Point(17, 91)
        Me.lbl_from_store.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_from_store.Name = "lbl_from_store"
        Me.lbl_from_store.Size = New System.Drawing.Size(98, 17)
        Me.lbl_from_store.TabIndex = 61
        Me.lbl_from_store.Text = "From Location"
        '
        'txt_rmarks
        '
        Me.txt_rmarks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_rmarks.Location = New System.Drawing.Point(176, 121)
        Me.txt_rmarks.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_rmarks.Name = "txt_rmarks"
        Me.txt_rmarks.Size = New System.Drawing.Size(1000, 22)
        Me.txt_rmarks.TabIndex = 2
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(17, 126)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(57, 17)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "Remark"
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(645, 20)
        Me.txt_doc_date.Margin = New System.Windows.Forms.Padding(5)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.Size = New System.Drawing.Size(225, 32)
        Me.txt_doc_date.TabIndex = 4
        '
        'txt_other_ref
        '
        Me.txt_other_ref.Location = New System.Drawing.Point(176, 55)
        Me.txt_other_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_other_ref.Name = "txt_other_ref"
        Me.txt_other_ref.Size = New System.Drawing.Size(151, 22)
        Me.txt_other_ref.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 60)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 17)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Other Ref."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(535, 28)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 17)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Doc Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 17)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Doc Ref"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_doc_ref.Location = New System.Drawing.Point(176, 23)
        Me.txt_doc_ref.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(151, 22)
        Me.txt_doc_ref.TabIndex = 0
        Me.txt_doc_ref.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button10
        '
        Me.Button10.AutoSize = False
        Me.Button10.BackColor = System.Drawing.Color.Transparent
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Image = My.Resources.Resources.Save
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Button10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(70, 51)
        Me.Button10.Text = "Save"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.closebutton.Size = New System.Drawing.Size(70, 62)
        Me.closebutton.Text = "Close"
        Me.closebutton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackgroundImage = My.Resources.Resources.light
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Button16, Me.Button10, Me.Button1, Me.Button9, Me.Button15, Me.closebutton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(7, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1209, 65)
        Me.ToolStrip1.TabIndex = 85
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'usr_sales1
        '
        Me.usr_sales1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.usr_sales1.check_stock_before_sales = False
        Me.usr_sales1.ClosedStatus = False
        Me.usr_sales1.Commision_Method = usr_sales.CommisionMethod.Before_Vat
        Me.usr_sales1.Cost_Method = usr_sales.CostMethod.Average_Cost
        Me.usr_sales1.Currency_Format = Nothing
        Me.usr_sales1.Currency_Rate = 1.0R
        Me.usr_sales1.CurrentDocumentMode = usr_sales.DocumentType.Sales
        Me.usr_sales1.Default_Price_List_code = Nothing
        Me.usr_sales1.Display_Expire_Item_Information = False
        Me.usr_sales1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usr_sales1.dst_data = Nothing
        Me.usr_sales1.dst_doc = Nothing
        Me.usr_sales1.FromEstimation = False
        Me.usr_sales1.isLoading = False
        Me.usr_sales1.Location = New System.Drawing.Point(0, 0)
        Me.usr_sales1.Margin = New System.Windows.Forms.Padding(5)
        Me.usr_sales1.Name = "usr_sales1"
        Me.usr_sales1.Size = New System.Drawing.Size(1183, 359)
        Me.usr_sales1.Supp_Cust_Code = Nothing
        Me.usr_sales1.TabIndex = 89
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.usr_sales1)
        Me.Panel1.Location = New System.Drawing.Point(13, 236)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1183, 359)
        Me.Panel1.TabIndex = 90
        '
        'Location_Transfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1209, 595)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "Location_Transfer"
        Me.Text = "Location Transfer Document"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_rmarks As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_date As MaskedBoX
    Friend WithEvents txt_other_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents usr_sales1 As usr_sales
    Friend WithEvents cmb_loc_from As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_from_store As System.Windows.Forms.Label
    Friend WithEvents cmb_loc_to As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_to_location As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
