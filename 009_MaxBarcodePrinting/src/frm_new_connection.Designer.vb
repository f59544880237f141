<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_new_connection
  Inherits System.Windows.Forms.Form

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
    Me.txt_connection_name = New System.Windows.Forms.TextBox()
    Me.txt_server = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.txt_database = New System.Windows.Forms.TextBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.txt_user = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.txt_pass = New System.Windows.Forms.TextBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.txt_barcode_h = New System.Windows.Forms.TextBox()
    Me.txt_standtype = New System.Windows.Forms.TextBox()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.descr3top = New System.Windows.Forms.TextBox()
    Me.descr3left = New System.Windows.Forms.TextBox()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.descr2top = New System.Windows.Forms.TextBox()
    Me.descr2left = New System.Windows.Forms.TextBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.descr1top = New System.Windows.Forms.TextBox()
    Me.descr1left = New System.Windows.Forms.TextBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.btn_printer = New System.Windows.Forms.Button()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.txt_barcode_T = New System.Windows.Forms.TextBox()
    Me.txt_barcode_l = New System.Windows.Forms.TextBox()
    Me.txt_printer_name = New System.Windows.Forms.TextBox()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.Button3 = New System.Windows.Forms.Button()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(18, 24)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(92, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Connection Name"
    '
    'txt_connection_name
    '
    Me.txt_connection_name.Enabled = False
    Me.txt_connection_name.Location = New System.Drawing.Point(138, 20)
    Me.txt_connection_name.Name = "txt_connection_name"
    Me.txt_connection_name.Size = New System.Drawing.Size(306, 20)
    Me.txt_connection_name.TabIndex = 1
    Me.txt_connection_name.Text = "AIT Barcode Connections"
    '
    'txt_server
    '
    Me.txt_server.Location = New System.Drawing.Point(138, 46)
    Me.txt_server.Name = "txt_server"
    Me.txt_server.Size = New System.Drawing.Size(306, 20)
    Me.txt_server.TabIndex = 3
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(18, 50)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(38, 13)
    Me.Label2.TabIndex = 2
    Me.Label2.Text = "Server"
    '
    'txt_database
    '
    Me.txt_database.Location = New System.Drawing.Point(138, 72)
    Me.txt_database.Name = "txt_database"
    Me.txt_database.Size = New System.Drawing.Size(306, 20)
    Me.txt_database.TabIndex = 5
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(18, 76)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(53, 13)
    Me.Label3.TabIndex = 4
    Me.Label3.Text = "Database"
    '
    'txt_user
    '
    Me.txt_user.Location = New System.Drawing.Point(138, 98)
    Me.txt_user.Name = "txt_user"
    Me.txt_user.Size = New System.Drawing.Size(306, 20)
    Me.txt_user.TabIndex = 7
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(18, 102)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(58, 13)
    Me.Label4.TabIndex = 6
    Me.Label4.Text = "Login User"
    '
    'txt_pass
    '
    Me.txt_pass.Location = New System.Drawing.Point(138, 124)
    Me.txt_pass.Name = "txt_pass"
    Me.txt_pass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.txt_pass.Size = New System.Drawing.Size(306, 20)
    Me.txt_pass.TabIndex = 9
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(18, 128)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(82, 13)
    Me.Label5.TabIndex = 8
    Me.Label5.Text = "Login Password"
    '
    'GroupBox1
    '
    Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.GroupBox1.Controls.Add(Me.Label15)
    Me.GroupBox1.Controls.Add(Me.Label16)
    Me.GroupBox1.Controls.Add(Me.txt_barcode_h)
    Me.GroupBox1.Controls.Add(Me.txt_standtype)
    Me.GroupBox1.Controls.Add(Me.Label13)
    Me.GroupBox1.Controls.Add(Me.Label14)
    Me.GroupBox1.Controls.Add(Me.descr3top)
    Me.GroupBox1.Controls.Add(Me.descr3left)
    Me.GroupBox1.Controls.Add(Me.Label11)
    Me.GroupBox1.Controls.Add(Me.Label12)
    Me.GroupBox1.Controls.Add(Me.descr2top)
    Me.GroupBox1.Controls.Add(Me.descr2left)
    Me.GroupBox1.Controls.Add(Me.Label9)
    Me.GroupBox1.Controls.Add(Me.Label10)
    Me.GroupBox1.Controls.Add(Me.descr1top)
    Me.GroupBox1.Controls.Add(Me.descr1left)
    Me.GroupBox1.Controls.Add(Me.Label8)
    Me.GroupBox1.Controls.Add(Me.Label7)
    Me.GroupBox1.Controls.Add(Me.btn_printer)
    Me.GroupBox1.Controls.Add(Me.Label6)
    Me.GroupBox1.Controls.Add(Me.txt_barcode_T)
    Me.GroupBox1.Controls.Add(Me.txt_barcode_l)
    Me.GroupBox1.Controls.Add(Me.txt_printer_name)
    Me.GroupBox1.Controls.Add(Me.txt_pass)
    Me.GroupBox1.Controls.Add(Me.Label5)
    Me.GroupBox1.Controls.Add(Me.txt_user)
    Me.GroupBox1.Controls.Add(Me.Label4)
    Me.GroupBox1.Controls.Add(Me.txt_database)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.txt_server)
    Me.GroupBox1.Controls.Add(Me.Label2)
    Me.GroupBox1.Controls.Add(Me.txt_connection_name)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(458, 216)
    Me.GroupBox1.TabIndex = 10
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Connection Details"
    '
    'Label15
    '
    Me.Label15.AutoSize = True
    Me.Label15.Location = New System.Drawing.Point(277, 303)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(58, 13)
    Me.Label15.TabIndex = 34
    Me.Label15.Text = "Barcode H"
    Me.Label15.Visible = False
    '
    'Label16
    '
    Me.Label16.AutoSize = True
    Me.Label16.Location = New System.Drawing.Point(18, 303)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(62, 13)
    Me.Label16.TabIndex = 33
    Me.Label16.Text = "Stand Type"
    Me.Label16.Visible = False
    '
    'txt_barcode_h
    '
    Me.txt_barcode_h.Location = New System.Drawing.Point(362, 299)
    Me.txt_barcode_h.Name = "txt_barcode_h"
    Me.txt_barcode_h.Size = New System.Drawing.Size(82, 20)
    Me.txt_barcode_h.TabIndex = 11
    Me.txt_barcode_h.Visible = False
    '
    'txt_standtype
    '
    Me.txt_standtype.Location = New System.Drawing.Point(138, 299)
    Me.txt_standtype.Name = "txt_standtype"
    Me.txt_standtype.Size = New System.Drawing.Size(82, 20)
    Me.txt_standtype.TabIndex = 10
    Me.txt_standtype.Visible = False
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.Location = New System.Drawing.Point(277, 277)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(63, 13)
    Me.Label13.TabIndex = 30
    Me.Label13.Text = "Descr3 Top"
    Me.Label13.Visible = False
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.Location = New System.Drawing.Point(18, 277)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(62, 13)
    Me.Label14.TabIndex = 29
    Me.Label14.Text = "Descr3 Left"
    Me.Label14.Visible = False
    '
    'descr3top
    '
    Me.descr3top.Location = New System.Drawing.Point(362, 273)
    Me.descr3top.Name = "descr3top"
    Me.descr3top.Size = New System.Drawing.Size(82, 20)
    Me.descr3top.TabIndex = 9
    Me.descr3top.Visible = False
    '
    'descr3left
    '
    Me.descr3left.Location = New System.Drawing.Point(138, 273)
    Me.descr3left.Name = "descr3left"
    Me.descr3left.Size = New System.Drawing.Size(82, 20)
    Me.descr3left.TabIndex = 8
    Me.descr3left.Visible = False
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(277, 251)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(63, 13)
    Me.Label11.TabIndex = 26
    Me.Label11.Text = "Descr2 Top"
    Me.Label11.Visible = False
    '
    'Label12
    '
    Me.Label12.AutoSize = True
    Me.Label12.Location = New System.Drawing.Point(18, 251)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(62, 13)
    Me.Label12.TabIndex = 25
    Me.Label12.Text = "Descr2 Left"
    Me.Label12.Visible = False
    '
    'descr2top
    '
    Me.descr2top.Location = New System.Drawing.Point(362, 247)
    Me.descr2top.Name = "descr2top"
    Me.descr2top.Size = New System.Drawing.Size(82, 20)
    Me.descr2top.TabIndex = 7
    Me.descr2top.Visible = False
    '
    'descr2left
    '
    Me.descr2left.Location = New System.Drawing.Point(138, 247)
    Me.descr2left.Name = "descr2left"
    Me.descr2left.Size = New System.Drawing.Size(82, 20)
    Me.descr2left.TabIndex = 6
    Me.descr2left.Visible = False
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(277, 225)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(63, 13)
    Me.Label9.TabIndex = 22
    Me.Label9.Text = "Descr1 Top"
    Me.Label9.Visible = False
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(18, 225)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(62, 13)
    Me.Label10.TabIndex = 21
    Me.Label10.Text = "Descr1 Left"
    Me.Label10.Visible = False
    '
    'descr1top
    '
    Me.descr1top.Location = New System.Drawing.Point(362, 221)
    Me.descr1top.Name = "descr1top"
    Me.descr1top.Size = New System.Drawing.Size(82, 20)
    Me.descr1top.TabIndex = 5
    Me.descr1top.Visible = False
    '
    'descr1left
    '
    Me.descr1left.Location = New System.Drawing.Point(138, 221)
    Me.descr1left.Name = "descr1left"
    Me.descr1left.Size = New System.Drawing.Size(82, 20)
    Me.descr1left.TabIndex = 4
    Me.descr1left.Visible = False
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(277, 199)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(69, 13)
    Me.Label8.TabIndex = 18
    Me.Label8.Text = "Barcode Top"
    Me.Label8.Visible = False
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(18, 199)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(68, 13)
    Me.Label7.TabIndex = 17
    Me.Label7.Text = "Barcode Left"
    Me.Label7.Visible = False
    '
    'btn_printer
    '
    Me.btn_printer.Location = New System.Drawing.Point(416, 168)
    Me.btn_printer.Name = "btn_printer"
    Me.btn_printer.Size = New System.Drawing.Size(28, 23)
    Me.btn_printer.TabIndex = 1
    Me.btn_printer.Text = "..."
    Me.btn_printer.UseVisualStyleBackColor = True
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(18, 175)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(68, 13)
    Me.Label6.TabIndex = 15
    Me.Label6.Text = "Printer Name"
    '
    'txt_barcode_T
    '
    Me.txt_barcode_T.Location = New System.Drawing.Point(362, 195)
    Me.txt_barcode_T.Name = "txt_barcode_T"
    Me.txt_barcode_T.Size = New System.Drawing.Size(82, 20)
    Me.txt_barcode_T.TabIndex = 3
    Me.txt_barcode_T.Visible = False
    '
    'txt_barcode_l
    '
    Me.txt_barcode_l.Location = New System.Drawing.Point(138, 195)
    Me.txt_barcode_l.Name = "txt_barcode_l"
    Me.txt_barcode_l.Size = New System.Drawing.Size(82, 20)
    Me.txt_barcode_l.TabIndex = 2
    Me.txt_barcode_l.Visible = False
    '
    'txt_printer_name
    '
    Me.txt_printer_name.Location = New System.Drawing.Point(138, 169)
    Me.txt_printer_name.Name = "txt_printer_name"
    Me.txt_printer_name.Size = New System.Drawing.Size(278, 20)
    Me.txt_printer_name.TabIndex = 0
    '
    'Button2
    '
    Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.Button2.Location = New System.Drawing.Point(150, 264)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(122, 30)
    Me.Button2.TabIndex = 12
    Me.Button2.Text = "Print Test Barcode"
    Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.Button2.UseVisualStyleBackColor = True
    '
    'Button3
    '
    Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.Button3.Location = New System.Drawing.Point(395, 264)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(75, 30)
    Me.Button3.TabIndex = 13
    Me.Button3.Text = "Save"
    Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.Button3.UseVisualStyleBackColor = True
    '
    'Button1
    '
    Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.Button1.Location = New System.Drawing.Point(12, 264)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(75, 30)
    Me.Button1.TabIndex = 11
    Me.Button1.Text = "Cancel"
    Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.Button1.UseVisualStyleBackColor = True
    '
    'frm_new_connection
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(482, 302)
    Me.Controls.Add(Me.Button3)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.GroupBox1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frm_new_connection"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Connection"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txt_connection_name As System.Windows.Forms.TextBox
  Friend WithEvents txt_server As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents txt_database As System.Windows.Forms.TextBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents txt_user As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents txt_pass As System.Windows.Forms.TextBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents Button3 As System.Windows.Forms.Button
  Friend WithEvents txt_barcode_T As System.Windows.Forms.TextBox
  Friend WithEvents txt_barcode_l As System.Windows.Forms.TextBox
  Friend WithEvents txt_printer_name As System.Windows.Forms.TextBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents btn_printer As System.Windows.Forms.Button
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label15 As System.Windows.Forms.Label
  Friend WithEvents Label16 As System.Windows.Forms.Label
  Friend WithEvents txt_barcode_h As System.Windows.Forms.TextBox
  Friend WithEvents txt_standtype As System.Windows.Forms.TextBox
  Friend WithEvents Label13 As System.Windows.Forms.Label
  Friend WithEvents Label14 As System.Windows.Forms.Label
  Friend WithEvents descr3top As System.Windows.Forms.TextBox
  Friend WithEvents descr3left As System.Windows.Forms.TextBox
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents descr2top As System.Windows.Forms.TextBox
  Friend WithEvents descr2left As System.Windows.Forms.TextBox
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents descr1top As System.Windows.Forms.TextBox
  Friend WithEvents descr1left As System.Windows.Forms.TextBox
End Class
