<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_leasing_info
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
        Me.MpK_Calendar2 = New MPKCalendar.MPK_Calendar()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MpK_Calendar1 = New MPKCalendar.MPK_Calendar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_serial = New System.Windows.Forms.TextBox()
        Me.cmb_barcode = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_counter = New System.Windows.Forms.Label()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Item Name"
        '
        'MpK_Calendar2
        '
        Me.MpK_Calendar2.AbbreviateWeekDayHeader = True
        Me.MpK_Calendar2.ActiveMonthColor = System.Drawing.Color.White
        Me.MpK_Calendar2.ApptFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.MpK_Calendar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MpK_Calendar2.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.MpK_Calendar2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MpK_Calendar2.BoldedDateFontColor = System.Drawing.Color.Red
        Me.MpK_Calendar2.BoldedDates = Nothing
        Me.MpK_Calendar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MpK_Calendar2.DisplayWeekendsDarker = False
        Me.MpK_Calendar2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MpK_Calendar2.GridColor = System.Drawing.Color.Silver
        Me.MpK_Calendar2.HeaderColor = System.Drawing.Color.LightSteelBlue
        Me.MpK_Calendar2.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.MpK_Calendar2.InactiveMonthColor = System.Drawing.Color.WhiteSmoke
        Me.MpK_Calendar2.intDay = 23
        Me.MpK_Calendar2.intMonth = 10
        Me.MpK_Calendar2.intYear = 2018
        Me.MpK_Calendar2.Location = New System.Drawing.Point(279, 38)
        Me.MpK_Calendar2.Name = "MpK_Calendar2"
        Me.MpK_Calendar2.NoApptFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.MpK_Calendar2.NonselectedDayFontColor = System.Drawing.Color.Black
        Me.MpK_Calendar2.SelectedDate = New Date(2018, 10, 23, 13, 36, 56, 21)
        Me.MpK_Calendar2.SelectedDayColor = System.Drawing.Color.SlateBlue
        Me.MpK_Calendar2.SelectedDayFontColor = System.Drawing.Color.WhiteSmoke
        Me.MpK_Calendar2.ShowCurrentMonthInDay = False
        Me.MpK_Calendar2.ShowGrid = False
        Me.MpK_Calendar2.ShowPrevNextButton = True
        Me.MpK_Calendar2.Size = New System.Drawing.Size(259, 243)
        Me.MpK_Calendar2.TabIndex = 2
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(12, 414)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(89, 31)
        Me.btn_cancel.TabIndex = 3
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'btn_ok
        '
        Me.btn_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ok.Location = New System.Drawing.Point(478, 414)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(89, 31)
        Me.btn_ok.TabIndex = 4
        Me.btn_ok.Text = "OK"
        Me.btn_ok.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Coral
        Me.Label2.Location = New System.Drawing.Point(97, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 27)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "From Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Coral
        Me.Label3.Location = New System.Drawing.Point(372, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 27)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "To Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MpK_Calendar1
        '
        Me.MpK_Calendar1.AbbreviateWeekDayHeader = True
        Me.MpK_Calendar1.ActiveMonthColor = System.Drawing.Color.White
        Me.MpK_Calendar1.ApptFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.MpK_Calendar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MpK_Calendar1.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.MpK_Calendar1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MpK_Calendar1.BoldedDateFontColor = System.Drawing.Color.Red
        Me.MpK_Calendar1.BoldedDates = Nothing
        Me.MpK_Calendar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MpK_Calendar1.DisplayWeekendsDarker = False
        Me.MpK_Calendar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MpK_Calendar1.GridColor = System.Drawing.Color.Silver
        Me.MpK_Calendar1.HeaderColor = System.Drawing.Color.LightSteelBlue
        Me.MpK_Calendar1.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.MpK_Calendar1.InactiveMonthColor = System.Drawing.Color.WhiteSmoke
        Me.MpK_Calendar1.intDay = 23
        Me.MpK_Calendar1.intMonth = 10
        Me.MpK_Calendar1.intYear = 2018
        Me.MpK_Calendar1.Location = New System.Drawing.Point(9, 38)
        Me.MpK_Calendar1.Name = "MpK_Calendar1"
        Me.MpK_Calendar1.NoApptFont = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.MpK_Calendar1.NonselectedDayFontColor = System.Drawing.Color.Black
        Me.MpK_Calendar1.SelectedDate = New Date(2018, 10, 23, 13, 36, 56, 21)
        Me.MpK_Calendar1.SelectedDayColor = System.Drawing.Color.SlateBlue
        Me.MpK_Calendar1.SelectedDayFontColor = System.Drawing.Color.WhiteSmoke
        Me.MpK_Calendar1.ShowCurrentMonthInDay = False
        Me.MpK_Calendar1.ShowGrid = False
        Me.MpK_Calendar1.ShowPrevNextButton = True
        Me.MpK_Calendar1.Size = New System.Drawing.Size(259, 243)
        Me.MpK_Calendar1.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Code"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Serial No."
        '
        'txt_serial
        '
        Me.txt_serial.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_serial.Location = New System.Drawing.Point(102, 75)
        Me.txt_serial.Name = "txt_serial"
        Me.txt_serial.Size = New System.Drawing.Size(255, 26)
        Me.txt_serial.TabIndex = 10
        '
        'cmb_barcode
        '
        Me.cmb_barcode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_barcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_barcode.FormattingEnabled = True
        Me.cmb_barcode.Location = New System.Drawing.Point(102, 39)
        Me.cmb_barcode.Name = "cmb_barcode"
        Me.cmb_barcode.Size = New System.Drawing.Size(255, 28)
        Me.cmb_barcode.TabIndex = 11
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(359, 74)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 28)
        Me.Button1.TabIndex = 12
        Me.Button1.Text = "Find Serial"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lbl_counter)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.MpK_Calendar1)
        Me.GroupBox1.Controls.Add(Me.MpK_Calendar2)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 111)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(551, 295)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        '
        'lbl_counter
        '
        Me.lbl_counter.BackColor = System.Drawing.Color.Black
        Me.lbl_counter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_counter.ForeColor = System.Drawing.Color.Coral
        Me.lbl_counter.Location = New System.Drawing.Point(186, 9)
        Me.lbl_counter.Name = "lbl_counter"
        Me.lbl_counter.Size = New System.Drawing.Size(180, 27)
        Me.lbl_counter.TabIndex = 7
        Me.lbl_counter.Text = "0"
        Me.lbl_counter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_item_code
        '
        Me.txt_item_code.Location = New System.Drawing.Point(102, 11)
        Me.txt_item_code.Name = "txt_item_code"
        Me.txt_item_code.ReadOnly = True
        Me.txt_item_code.Size = New System.Drawing.Size(79, 20)
        Me.txt_item_code.TabIndex = 14
        '
        'txt_item_name
        '
        Me.txt_item_name.Location = New System.Drawing.Point(185, 11)
        Me.txt_item_name.Name = "txt_item_name"
        Me.txt_item_name.ReadOnly = True
        Me.txt_item_name.Size = New System.Drawing.Size(381, 20)
        Me.txt_item_name.TabIndex = 15
        '
        'frm_leasing_info
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(579, 457)
        Me.Controls.Add(Me.txt_item_name)
        Me.Controls.Add(Me.txt_item_code)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmb_barcode)
        Me.Controls.Add(Me.txt_serial)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_leasing_info"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Leasing Details"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents MpK_Calendar2 As MPKCalendar.MPK_Calendar
    Friend WithEvents btn_cancel As Button
    Friend WithEvents btn_ok As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents MpK_Calendar1 As MPKCalendar.MPK_Calendar
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_serial As TextBox
    Friend WithEvents cmb_barcode As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txt_item_code As TextBox
    Friend WithEvents txt_item_name As TextBox
    Friend WithEvents lbl_counter As Label
End Class
