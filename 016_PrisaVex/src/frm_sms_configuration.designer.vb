<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_sms_configuration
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
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.DataGridView1 = New System.Windows.Forms.DataGridView()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.txt_ready = New System.Windows.Forms.RichTextBox()
    Me.TabControl1 = New System.Windows.Forms.TabControl()
    Me.TabPage4 = New System.Windows.Forms.TabPage()
    Me.chk_submit_order = New System.Windows.Forms.CheckBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.txt_submit = New System.Windows.Forms.RichTextBox()
    Me.TabPage1 = New System.Windows.Forms.TabPage()
    Me.chk_ready = New System.Windows.Forms.CheckBox()
    Me.TabPage2 = New System.Windows.Forms.TabPage()
    Me.chk_deliverd = New System.Windows.Forms.CheckBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.txt_deliverd = New System.Windows.Forms.RichTextBox()
    Me.TabPage3 = New System.Windows.Forms.TabPage()
    Me.chk_reservation = New System.Windows.Forms.CheckBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.txt_reservation = New System.Windows.Forms.RichTextBox()
    Me.TabPage5 = New System.Windows.Forms.TabPage()
    Me.chk_giftbalance = New System.Windows.Forms.CheckBox()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.txt_giftbalance = New System.Windows.Forms.RichTextBox()
    Me.TabPage6 = New System.Windows.Forms.TabPage()
    Me.chk_submit_giftcard = New System.Windows.Forms.CheckBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.txt_submit_gift_card = New System.Windows.Forms.RichTextBox()
    Me.TabPage7 = New System.Windows.Forms.TabPage()
    Me.chk_new_appointment_auto = New System.Windows.Forms.CheckBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.txt_new_appointment = New System.Windows.Forms.RichTextBox()
    Me.TabPage8 = New System.Windows.Forms.TabPage()
    Me.chk_cancel_appointment = New System.Windows.Forms.CheckBox()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.txt_cancel_appointment = New System.Windows.Forms.RichTextBox()
    Me.TabPage9 = New System.Windows.Forms.TabPage()
    Me.chk_reminder_appointment = New System.Windows.Forms.CheckBox()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.txt_remind_appointment = New System.Windows.Forms.RichTextBox()
    Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
    Me.chk_encoding = New System.Windows.Forms.CheckBox()
    Me.txt_keyword = New System.Windows.Forms.TextBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Panel1 = New System.Windows.Forms.Panel()
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabControl1.SuspendLayout()
    Me.TabPage4.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.TabPage3.SuspendLayout()
    Me.TabPage5.SuspendLayout()
    Me.TabPage6.SuspendLayout()
    Me.TabPage7.SuspendLayout()
    Me.TabPage8.SuspendLayout()
    Me.TabPage9.SuspendLayout()
    CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SplitContainer1.Panel1.SuspendLayout()
    Me.SplitContainer1.Panel2.SuspendLayout()
    Me.SplitContainer1.SuspendLayout()
    Me.Panel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'DataGridView1
    '
    Me.DataGridView1.AllowUserToAddRows = False
    Me.DataGridView1.AllowUserToDeleteRows = False
    Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
    DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
    Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
    Me.DataGridView1.Location = New System.Drawing.Point(2, 22)
    Me.DataGridView1.Name = "DataGridView1"
    Me.DataGridView1.ReadOnly = True
    DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
    Me.DataGridView1.RowHeadersVisible = False
    Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
    Me.DataGridView1.Size = New System.Drawing.Size(258, 305)
    Me.DataGridView1.TabIndex = 0
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(5, 4)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(93, 13)
    Me.Label1.TabIndex = 2
    Me.Label1.Text = "List Of Parameters"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(9, 35)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(84, 13)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "URL Information"
    '
    'Button1
    '
    Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Button1.Location = New System.Drawing.Point(665, 4)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(107, 36)
    Me.Button1.TabIndex = 4
    Me.Button1.Text = "OK"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Button2.Location = New System.Drawing.Point(5, 4)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(107, 36)
    Me.Button2.TabIndex = 5
    Me.Button2.Text = "Cancel"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'txt_ready
    '
    Me.txt_ready.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_ready.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_ready.Location = New System.Drawing.Point(9, 52)
    Me.txt_ready.Name = "txt_ready"
    Me.txt_ready.Size = New System.Drawing.Size(459, 295)
    Me.txt_ready.TabIndex = 1
    Me.txt_ready.Text = ""
    '
    'TabControl1
    '
    Me.TabControl1.Controls.Add(Me.TabPage4)
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Controls.Add(Me.TabPage3)
    Me.TabControl1.Controls.Add(Me.TabPage5)
    Me.TabControl1.Controls.Add(Me.TabPage6)
    Me.TabControl1.Controls.Add(Me.TabPage7)
    Me.TabControl1.Controls.Add(Me.TabPage8)
    Me.TabControl1.Controls.Add(Me.TabPage9)
    Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControl1.Location = New System.Drawing.Point(0, 0)
    Me.TabControl1.Multiline = True
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(485, 401)
    Me.TabControl1.TabIndex = 6
    '
    'TabPage4
    '
    Me.TabPage4.Controls.Add(Me.chk_submit_order)
    Me.TabPage4.Controls.Add(Me.Label5)
    Me.TabPage4.Controls.Add(Me.txt_submit)
    Me.TabPage4.Location = New System.Drawing.Point(4, 40)
    Me.TabPage4.Name = "TabPage4"
    Me.TabPage4.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
    Me.TabPage4.Size = New System.Drawing.Size(477, 357)
    Me.TabPage4.TabIndex = 3
    Me.TabPage4.Text = "Submiting Order"
    Me.TabPage4.UseVisualStyleBackColor = True
    '
    'chk_submit_order
    '
    Me.chk_submit_order.AutoSize = True
    Me.chk_submit_order.Location = New System.Drawing.Point(10, 10)
    Me.chk_submit_order.Name = "chk_submit_order"
    Me.chk_submit_order.Size = New System.Drawing.Size(102, 17)
    Me.chk_submit_order.TabIndex = 7
    Me.chk_submit_order.Text = "Auto Send SMS"
    Me.chk_submit_order.UseVisualStyleBackColor = True
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(10, 35)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(84, 13)
    Me.Label5.TabIndex = 6
    Me.Label5.Text = "URL Information"
    '
    'txt_submit
    '
    Me.txt_submit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_submit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_submit.Location = New System.Drawing.Point(10, 52)
    Me.txt_submit.Name = "txt_submit"
    Me.txt_submit.Size = New System.Drawing.Size(458, 295)
    Me.txt_submit.TabIndex = 5
    Me.txt_submit.Text = ""
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.chk_ready)
    Me.TabPage1.Controls.Add(Me.Label2)
    Me.TabPage1.Controls.Add(Me.txt_ready)
    Me.TabPage1.Location = New System.Drawing.Point(4, 40)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
    Me.TabPage1.Size = New System.Drawing.Size(478, 357)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "Ready Order"
    Me.TabPage1.UseVisualStyleBackColor = True
    '
    'chk_ready
    '
    Me.chk_ready.AutoSize = True
    Me.chk_ready.Location = New System.Drawing.Point(9, 10)
    Me.chk_ready.Name = "chk_ready"
    Me.chk_ready.Size = New System.Drawing.Size(102, 17)
    Me.chk_ready.TabIndex = 4
    Me.chk_ready.Text = "Auto Send SMS"
    Me.chk_ready.UseVisualStyleBackColor = True
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.chk_deliverd)
    Me.TabPage2.Controls.Add(Me.Label3)
    Me.TabPage2.Controls.Add(Me.txt_deliverd)
    Me.TabPage2.Location = New System.Drawing.Point(4, 40)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
    Me.TabPage2.Size = New System.Drawing.Size(478, 357)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Delivered Order"
    Me.TabPage2.UseVisualStyleBackColor = True
    '
    'chk_deliverd
    '
    Me.chk_deliverd.AutoSize = True
    Me.chk_deliverd.Location = New System.Drawing.Point(9, 10)
    Me.chk_deliverd.Name = "chk_deliverd"
    Me.chk_deliverd.Size = New System.Drawing.Size(102, 17)
    Me.chk_deliverd.TabIndex = 7
    Me.chk_deliverd.Text = "Auto Send SMS"
    Me.chk_deliverd.UseVisualStyleBackColor = True
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(9, 35)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(84, 13)
    Me.Label3.TabIndex = 6
    Me.Label3.Text = "URL Information"
    '
    'txt_deliverd
    '
    Me.txt_deliverd.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_deliverd.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_deliverd.Location = New System.Drawing.Point(9, 52)
    Me.txt_deliverd.Name = "txt_deliverd"
    Me.txt_deliverd.Size = New System.Drawing.Size(461, 295)
    Me.txt_deliverd.TabIndex = 5
    Me.txt_deliverd.Text = ""
    '
    'TabPage3
    '
    Me.TabPage3.Controls.Add(Me.chk_reservation)
    Me.TabPage3.Controls.Add(Me.Label4)
    Me.TabPage3.Controls.Add(Me.txt_reservation)
    Me.TabPage3.Location = New System.Drawing.Point(4, 40)
    Me.TabPage3.Name = "TabPage3"
    Me.TabPage3.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
    Me.TabPage3.Size = New System.Drawing.Size(478, 357)
    Me.TabPage3.TabIndex = 2
    Me.TabPage3.Text = "Reservation"
    Me.TabPage3.UseVisualStyleBackColor = True
    '
    'chk_reservation
    '
    Me.chk_reservation.AutoSize = True
    Me.chk_reservation.Location = New System.Drawing.Point(9, 10)
    Me.chk_reservation.Name = "chk_reservation"
    Me.chk_reservation.Size = New System.Drawing.Size(102, 17)
    Me.chk_reservation.TabIndex = 10
    Me.chk_reservation.Text = "Auto Send SMS"
    Me.chk_reservation.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(9, 35)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(84, 13)
    Me.Label4.TabIndex = 9
    Me.Label4.Text = "URL Information"
    '
    'txt_reservation
    '
    Me.txt_reservation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_reservation.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_reservation.Location = New System.Drawing.Point(9, 52)
    Me.txt_reservation.Name = "txt_reservation"
    Me.txt_reservation.Size = New System.Drawing.Size(461, 295)
    Me.txt_reservation.TabIndex = 8
    Me.txt_reservation.Text = ""
    '
    'TabPage5
    '
    Me.TabPage5.Controls.Add(Me.chk_giftbalance)
    Me.TabPage5.Controls.Add(Me.Label6)
    Me.TabPage5.Controls.Add(Me.txt_giftbalance)
    Me.TabPage5.Location = New System.Drawing.Point(4, 40)
    Me.TabPage5.Name = "TabPage5"
    Me.TabPage5.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
    Me.TabPage5.Size = New System.Drawing.Size(478, 357)
    Me.TabPage5.TabIndex = 4
    Me.TabPage5.Text = "Gift Card Balance"
    Me.TabPage5.UseVisualStyleBackColor = True
    '
    'chk_giftbalance
    '
    Me.chk_giftbalance.AutoSize = True
    Me.chk_giftbalance.Location = New System.Drawing.Point(10, 10)
    Me.chk_giftbalance.Name = "chk_giftbalance"
    Me.chk_giftbalance.Size = New System.Drawing.Size(102, 17)
    Me.chk_giftbalance.TabIndex = 10
    Me.chk_giftbalance.Text = "Auto Send SMS"
    Me.chk_giftbalance.UseVisualStyleBackColor = True
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(10, 35)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(84, 13)
    Me.Label6.TabIndex = 9
    Me.Label6.Text = "URL Information"
    '
    'txt_giftbalance
    '
    Me.txt_giftbalance.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_giftbalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_giftbalance.Location = New System.Drawing.Point(10, 52)
    Me.txt_giftbalance.Name = "txt_giftbalance"
    Me.txt_giftbalance.Size = New System.Drawing.Size(459, 295)
    Me.txt_giftbalance.TabIndex = 8
    Me.txt_giftbalance.Text = ""
    '
    'TabPage6
    '
    Me.TabPage6.Controls.Add(Me.chk_submit_giftcard)
    Me.TabPage6.Controls.Add(Me.Label7)
    Me.TabPage6.Controls.Add(Me.txt_submit_gift_card)
    Me.TabPage6.Location = New System.Drawing.Point(4, 40)
    Me.TabPage6.Name = "TabPage6"
    Me.TabPage6.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
    Me.TabPage6.Size = New System.Drawing.Size(478, 357)
    Me.TabPage6.TabIndex = 5
    Me.TabPage6.Text = "Submit Order & Gift Card"
    Me.TabPage6.UseVisualStyleBackColor = True
    '
    'chk_submit_giftcard
    '
    Me.chk_submit_giftcard.AutoSize = True
    Me.chk_submit_giftcard.Location = New System.Drawing.Point(10, 10)
    Me.chk_submit_giftcard.Name = "chk_submit_giftcard"
    Me.chk_submit_giftcard.Size = New System.Drawing.Size(102, 17)
    Me.chk_submit_giftcard.TabIndex = 10
    Me.chk_submit_giftcard.Text = "Auto Send SMS"
    Me.chk_submit_giftcard.UseVisualStyleBackColor = True
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(10, 35)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(84, 13)
    Me.Label7.TabIndex = 9
    Me.Label7.Text = "URL Information"
    '
    'txt_submit_gift_card
    '
    Me.txt_submit_gift_card.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_submit_gift_card.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_submit_gift_card.Location = New System.Drawing.Point(10, 52)
    Me.txt_submit_gift_card.Name = "txt_submit_gift_card"
    Me.txt_submit_gift_card.Size = New System.Drawing.Size(459, 295)
    Me.txt_submit_gift_card.TabIndex = 8
    Me.txt_submit_gift_card.Text = ""
    '
    'TabPage7
    '
    Me.TabPage7.Controls.Add(Me.chk_new_appointment_auto)
    Me.TabPage7.Controls.Add(Me.Label9)
    Me.TabPage7.Controls.Add(Me.txt_new_appointment)
    Me.TabPage7.Location = New System.Drawing.Point(4, 40)
    Me.TabPage7.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.TabPage7.Name = "TabPage7"
    Me.TabPage7.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.TabPage7.Size = New System.Drawing.Size(477, 357)
    Me.TabPage7.TabIndex = 6
    Me.TabPage7.Text = "New Appointment"
    Me.TabPage7.UseVisualStyleBackColor = True
    '
    'chk_new_appointment_auto
    '
    Me.chk_new_appointment_auto.AutoSize = True
    Me.chk_new_appointment_auto.Location = New System.Drawing.Point(10, 15)
    Me.chk_new_appointment_auto.Name = "chk_new_appointment_auto"
    Me.chk_new_appointment_auto.Size = New System.Drawing.Size(102, 17)
    Me.chk_new_appointment_auto.TabIndex = 13
    Me.chk_new_appointment_auto.Text = "Auto Send SMS"
    Me.chk_new_appointment_auto.UseVisualStyleBackColor = True
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(10, 40)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(84, 13)
    Me.Label9.TabIndex = 12
    Me.Label9.Text = "URL Information"
    '
    'txt_new_appointment
    '
    Me.txt_new_appointment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_new_appointment.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_new_appointment.Location = New System.Drawing.Point(10, 57)
    Me.txt_new_appointment.Name = "txt_new_appointment"
    Me.txt_new_appointment.Size = New System.Drawing.Size(460, 295)
    Me.txt_new_appointment.TabIndex = 11
    Me.txt_new_appointment.Text = ""
    '
    'TabPage8
    '
    Me.TabPage8.Controls.Add(Me.chk_cancel_appointment)
    Me.TabPage8.Controls.Add(Me.Label10)
    Me.TabPage8.Controls.Add(Me.txt_cancel_appointment)
    Me.TabPage8.Location = New System.Drawing.Point(4, 40)
    Me.TabPage8.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.TabPage8.Name = "TabPage8"
    Me.TabPage8.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.TabPage8.Size = New System.Drawing.Size(478, 357)
    Me.TabPage8.TabIndex = 7
    Me.TabPage8.Text = "Cancel Appointment"
    Me.TabPage8.UseVisualStyleBackColor = True
    '
    'chk_cancel_appointment
    '
    Me.chk_cancel_appointment.AutoSize = True
    Me.chk_cancel_appointment.Location = New System.Drawing.Point(10, 15)
    Me.chk_cancel_appointment.Name = "chk_cancel_appointment"
    Me.chk_cancel_appointment.Size = New System.Drawing.Size(102, 17)
    Me.chk_cancel_appointment.TabIndex = 16
    Me.chk_cancel_appointment.Text = "Auto Send SMS"
    Me.chk_cancel_appointment.UseVisualStyleBackColor = True
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(10, 40)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(84, 13)
    Me.Label10.TabIndex = 15
    Me.Label10.Text = "URL Information"
    '
    'txt_cancel_appointment
    '
    Me.txt_cancel_appointment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_cancel_appointment.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_cancel_appointment.Location = New System.Drawing.Point(10, 57)
    Me.txt_cancel_appointment.Name = "txt_cancel_appointment"
    Me.txt_cancel_appointment.Size = New System.Drawing.Size(461, 295)
    Me.txt_cancel_appointment.TabIndex = 14
    Me.txt_cancel_appointment.Text = ""
    '
    'TabPage9
    '
    Me.TabPage9.Controls.Add(Me.chk_reminder_appointment)
    Me.TabPage9.Controls.Add(Me.Label11)
    Me.TabPage9.Controls.Add(Me.txt_remind_appointment)
    Me.TabPage9.Location = New System.Drawing.Point(4, 40)
    Me.TabPage9.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.TabPage9.Name = "TabPage9"
    Me.TabPage9.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.TabPage9.Size = New System.Drawing.Size(478, 357)
    Me.TabPage9.TabIndex = 7
    Me.TabPage9.Text = "Remind Appointment"
    Me.TabPage9.UseVisualStyleBackColor = True
    '
    'chk_reminder_appointment
    '
    Me.chk_reminder_appointment.AutoSize = True
    Me.chk_reminder_appointment.Location = New System.Drawing.Point(10, 15)
    Me.chk_reminder_appointment.Name = "chk_reminder_appointment"
    Me.chk_reminder_appointment.Size = New System.Drawing.Size(102, 17)
    Me.chk_reminder_appointment.TabIndex = 16
    Me.chk_reminder_appointment.Text = "Auto Send SMS"
    Me.chk_reminder_appointment.UseVisualStyleBackColor = True
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(10, 40)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(84, 13)
    Me.Label11.TabIndex = 15
    Me.Label11.Text = "URL Information"
    '
    'txt_remind_appointment
    '
    Me.txt_remind_appointment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txt_remind_appointment.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txt_remind_appointment.Location = New System.Drawing.Point(10, 57)
    Me.txt_remind_appointment.Name = "txt_remind_appointment"
    Me.txt_remind_appointment.Size = New System.Drawing.Size(461, 295)
    Me.txt_remind_appointment.TabIndex = 14
    Me.txt_remind_appointment.Text = ""
    '
    'SplitContainer1
    '
    Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
    Me.SplitContainer1.Name = "SplitContainer1"
    '
    'SplitContainer1.Panel1
    '
    Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
    '
    'SplitContainer1.Panel2
    '
    Me.SplitContainer1.Panel2.Controls.Add(Me.chk_encoding)
    Me.SplitContainer1.Panel2.Controls.Add(Me.txt_keyword)
    Me.SplitContainer1.Panel2.Controls.Add(Me.Label8)
    Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
    Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
    Me.SplitContainer1.Size = New System.Drawing.Size(775, 403)
    Me.SplitContainer1.SplitterDistance = 487
    Me.SplitContainer1.SplitterWidth = 10
    Me.SplitContainer1.TabIndex = 7
    '
    'chk_encoding
    '
    Me.chk_encoding.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.chk_encoding.AutoSize = True
    Me.chk_encoding.Location = New System.Drawing.Point(21, 369)
    Me.chk_encoding.Name = "chk_encoding"
    Me.chk_encoding.Size = New System.Drawing.Size(117, 17)
    Me.chk_encoding.TabIndex = 5
    Me.chk_encoding.Text = "Encoding Message"
    Me.chk_encoding.UseVisualStyleBackColor = True
    '
    'txt_keyword
    '
    Me.txt_keyword.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.txt_keyword.Location = New System.Drawing.Point(115, 336)
    Me.txt_keyword.Name = "txt_keyword"
    Me.txt_keyword.Size = New System.Drawing.Size(153, 20)
    Me.txt_keyword.TabIndex = 4
    '
    'Label8
    '
    Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(18, 339)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(48, 13)
    Me.Label8.TabIndex = 3
    Me.Label8.Text = "Keyword"
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.Button2)
    Me.Panel1.Controls.Add(Me.Button1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel1.Location = New System.Drawing.Point(0, 403)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(775, 43)
    Me.Panel1.TabIndex = 8
    '
    'frm_sms_configuration
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(775, 446)
    Me.Controls.Add(Me.SplitContainer1)
    Me.Controls.Add(Me.Panel1)
    Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.MinimizeBox = False
    Me.Name = "frm_sms_configuration"
    Me.Text = "SMS Configurations"
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage4.ResumeLayout(False)
    Me.TabPage4.PerformLayout()
    Me.TabPage1.ResumeLayout(False)
    Me.TabPage1.PerformLayout()
    Me.TabPage2.ResumeLayout(False)
    Me.TabPage2.PerformLayout()
    Me.TabPage3.ResumeLayout(False)
    Me.TabPage3.PerformLayout()
    Me.TabPage5.ResumeLayout(False)
    Me.TabPage5.PerformLayout()
    Me.TabPage6.ResumeLayout(False)
    Me.TabPage6.PerformLayout()
    Me.TabPage7.ResumeLayout(False)
    Me.TabPage7.PerformLayout()
    Me.TabPage8.ResumeLayout(False)
    Me.TabPage8.PerformLayout()
    Me.TabPage9.ResumeLayout(False)
    Me.TabPage9.PerformLayout()
    Me.SplitContainer1.Panel1.ResumeLayout(False)
    Me.SplitContainer1.Panel2.ResumeLayout(False)
    Me.SplitContainer1.Panel2.PerformLayout()
    CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer1.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents txt_ready As System.Windows.Forms.RichTextBox
  Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents chk_ready As System.Windows.Forms.CheckBox
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents chk_deliverd As System.Windows.Forms.CheckBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents txt_deliverd As System.Windows.Forms.RichTextBox
  Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
  Friend WithEvents chk_reservation As System.Windows.Forms.CheckBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents txt_reservation As System.Windows.Forms.RichTextBox
  Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
  Friend WithEvents chk_submit_order As System.Windows.Forms.CheckBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents txt_submit As System.Windows.Forms.RichTextBox
  Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
  Friend WithEvents chk_giftbalance As System.Windows.Forms.CheckBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents txt_giftbalance As System.Windows.Forms.RichTextBox
  Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
  Friend WithEvents chk_submit_giftcard As System.Windows.Forms.CheckBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents txt_submit_gift_card As System.Windows.Forms.RichTextBox
  Friend WithEvents chk_encoding As System.Windows.Forms.CheckBox
  Friend WithEvents txt_keyword As System.Windows.Forms.TextBox
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
  Friend WithEvents chk_new_appointment_auto As System.Windows.Forms.CheckBox
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents txt_new_appointment As System.Windows.Forms.RichTextBox
  Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
  Friend WithEvents chk_cancel_appointment As System.Windows.Forms.CheckBox
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents txt_cancel_appointment As System.Windows.Forms.RichTextBox
  Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
  Friend WithEvents chk_reminder_appointment As System.Windows.Forms.CheckBox
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents txt_remind_appointment As System.Windows.Forms.RichTextBox

End Class
