<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usr_estimation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(usr_estimation))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btn_doc_info = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_currency = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_profit = New System.Windows.Forms.ToolStripButton()
        Me.lbl_quotation = New System.Windows.Forms.ToolStripButton()
        Me.lbl_freight_color = New System.Windows.Forms.ToolStripButton()
        Me.lbl_local = New System.Windows.Forms.ToolStripButton()
        Me.lbl_publisher = New System.Windows.Forms.ToolStripButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.pnl_info = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_description = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_freight_perc = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_freight_amt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_curr = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_disc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_doc_date = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_info.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_doc_info, Me.ToolStripButton2, Me.ToolStripSeparator1, Me.lbl_currency, Me.lbl_profit, Me.lbl_quotation, Me.lbl_freight_color, Me.lbl_local, Me.lbl_publisher})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 221)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(635, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_doc_info
        '
        Me.btn_doc_info.Image = My.Resources.Resources.filefind
        Me.btn_doc_info.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_doc_info.Name = "btn_doc_info"
        Me.btn_doc_info.Size = New System.Drawing.Size(75, 22)
        Me.btn_doc_info.Text = "Doc. Info"
        Me.btn_doc_info.Visible = False
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = My.Resources.Resources.icons8_checked_32
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(110, 22)
        Me.ToolStripButton2.Text = "Post(Approved)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'lbl_currency
        '
        Me.lbl_currency.Name = "lbl_currency"
        Me.lbl_currency.Size = New System.Drawing.Size(16, 22)
        Me.lbl_currency.Text = "..."
        Me.lbl_currency.Visible = False
        '
        'lbl_profit
        '
        Me.lbl_profit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_profit.AutoSize = False
        Me.lbl_profit.BackColor = System.Drawing.Color.Lime
        Me.lbl_profit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_profit.Image = CType(resources.GetObject("lbl_profit.Image"), System.Drawing.Image)
        Me.lbl_profit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lbl_profit.Name = "lbl_profit"
        Me.lbl_profit.Size = New System.Drawing.Size(70, 22)
        Me.lbl_profit.Text = "Profit"
        Me.lbl_profit.Visible = False
        '
        'lbl_quotation
        '
        Me.lbl_quotation.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_quotation.AutoSize = False
        Me.lbl_quotation.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_quotation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_quotation.Image = CType(resources.GetObject("lbl_quotation.Image"), System.Drawing.Image)
        Me.lbl_quotation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lbl_quotation.Name = "lbl_quotation"
        Me.lbl_quotation.Size = New System.Drawing.Size(70, 22)
        Me.lbl_quotation.Text = "Quotation"
        Me.lbl_quotation.Visible = False
        '
        'lbl_freight_color
        '
        Me.lbl_freight_color.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_freight_color.AutoSize = False
        Me.lbl_freight_color.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl_freight_color.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_freight_color.Image = CType(resources.GetObject("lbl_freight_color.Image"), System.Drawing.Image)
        Me.lbl_freight_color.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lbl_freight_color.Name = "lbl_freight_color"
        Me.lbl_freight_color.Size = New System.Drawing.Size(70, 22)
        Me.lbl_freight_color.Text = "Freight"
        Me.lbl_freight_color.Visible = False
        '
        'lbl_local
        '
        Me.lbl_local.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_local.AutoSize = False
        Me.lbl_local.BackColor = System.Drawing.Color.Yellow
        Me.lbl_local.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_local.Image = CType(resources.GetObject("lbl_local.Image"), System.Drawing.Image)
        Me.lbl_local.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lbl_local.Name = "lbl_local"
        Me.lbl_local.Size = New System.Drawing.Size(70, 22)
        Me.lbl_local.Text = "Local"
        Me.lbl_local.Visible = False
        '
        'lbl_publisher
        '
        Me.lbl_publisher.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_publisher.AutoSize = False
        Me.lbl_publisher.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_publisher.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl_publisher.Image = CType(resources.GetObject("lbl_publisher.Image"), System.Drawing.Image)
        Me.lbl_publisher.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lbl_publisher.Name = "lbl_publisher"
        Me.lbl_publisher.Size = New System.Drawing.Size(70, 22)
        Me.lbl_publisher.Text = "Publisher"
        Me.lbl_publisher.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(635, 221)
        Me.DataGridView1.TabIndex = 1
        '
        'pnl_info
        '
        Me.pnl_info.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl_info.Controls.Add(Me.GroupBox1)
        Me.pnl_info.Location = New System.Drawing.Point(3, 3)
        Me.pnl_info.Name = "pnl_info"
        Me.pnl_info.Size = New System.Drawing.Size(629, 215)
        Me.pnl_info.TabIndex = 2
        Me.pnl_info.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txt_description)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_freight_perc)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_freight_amt)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txt_curr)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txt_disc)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txt_amt)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txt_doc_date)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_doc_ref)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(613, 207)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'txt_description
        '
        Me.txt_description.Location = New System.Drawing.Point(369, 19)
        Me.txt_description.Multiline = True
        Me.txt_description.Name = "txt_description"
        Me.txt_description.ReadOnly = True
        Me.txt_description.Size = New System.Drawing.Size(231, 182)
        Me.txt_description.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(294, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Description"
        '
        'txt_freight_perc
        '
        Me.txt_freight_perc.Location = New System.Drawing.Point(102, 168)
        Me.txt_freight_perc.Name = "txt_freight_perc"
        Me.txt_freight_perc.ReadOnly = True
        Me.txt_freight_perc.Size = New System.Drawing.Size(120, 20)
        Me.txt_freight_perc.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 172)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Freight Perc."
        '
        'txt_freight_amt
        '
        Me.txt_freight_amt.Location = New System.Drawing.Point(102, 144)
        Me.txt_freight_amt.Name = "txt_freight_amt"
        Me.txt_freight_amt.ReadOnly = True
        Me.txt_freight_amt.Size = New System.Drawing.Size(120, 20)
        Me.txt_freight_amt.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 148)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Freight Amt."
        '
        'txt_curr
        '
        Me.txt_curr.Location = New System.Drawing.Point(102, 118)
        Me.txt_curr.Name = "txt_curr"
        Me.txt_curr.ReadOnly = True
        Me.txt_curr.Size = New System.Drawing.Size(120, 20)
        Me.txt_curr.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Currency"
        '
        'txt_disc
        '
        Me.txt_disc.Location = New System.Drawing.Point(102, 92)
        Me.txt_disc.Name = "txt_disc"
        Me.txt_disc.ReadOnly = True
        Me.txt_disc.Size = New System.Drawing.Size(120, 20)
        Me.txt_disc.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Total Discount"
        '
        'txt_amt
        '
        Me.txt_amt.Location = New System.Drawing.Point(102, 66)
        Me.txt_amt.Name = "txt_amt"
        Me.txt_amt.ReadOnly = True
        Me.txt_amt.Size = New System.Drawing.Size(120, 20)
        Me.txt_amt.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Total Amount"
        '
        'txt_doc_date
        '
        Me.txt_doc_date.Location = New System.Drawing.Point(102, 40)
        Me.txt_doc_date.Name = "txt_doc_date"
        Me.txt_doc_date.ReadOnly = True
        Me.txt_doc_date.Size = New System.Drawing.Size(120, 20)
        Me.txt_doc_date.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Doc Date"
        '
        'txt_doc_ref
        '
        Me.txt_doc_ref.Location = New System.Drawing.Point(102, 14)
        Me.txt_doc_ref.Name = "txt_doc_ref"
        Me.txt_doc_ref.ReadOnly = True
        Me.txt_doc_ref.Size = New System.Drawing.Size(120, 20)
        Me.txt_doc_ref.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Doc Ref."
        '
        'usr_estimation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnl_info)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "usr_estimation"
        Me.Size = New System.Drawing.Size(635, 246)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_info.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents pnl_info As System.Windows.Forms.Panel
    Friend WithEvents btn_doc_info As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_date As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_description As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_curr As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_disc As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_freight_perc As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_freight_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lbl_currency As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lbl_profit As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_quotation As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_freight_color As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_local As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_publisher As System.Windows.Forms.ToolStripButton
End Class
