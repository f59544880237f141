<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmshortcut
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NewPanel1 = New PrisaVex.NewPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.NewPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NewPanel1
        '
        Me.NewPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewPanel1.AutoScroll = True
        Me.NewPanel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.NewPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.NewPanel1.Caption = "ShortCut Keys"
        Me.NewPanel1.CaptionAllign = System.Drawing.StringAlignment.Center
        Me.NewPanel1.CaptionFont = New System.Drawing.Font("Impact", 30.0!)
        Me.NewPanel1.CaptionForeColor = System.Drawing.Color.Navy
        Me.NewPanel1.CaptionLocation = New System.Drawing.Point(3, 3)
        Me.NewPanel1.CaptionStringTrimming = System.Drawing.StringTrimming.Character
        Me.NewPanel1.Controls.Add(Me.Button1)
        Me.NewPanel1.Controls.Add(Me.ListBox1)
        Me.NewPanel1.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.NewPanel1.Location = New System.Drawing.Point(12, 12)
        Me.NewPanel1.Name = "NewPanel1"
        Me.NewPanel1.PenColor = System.Drawing.Color.RoyalBlue
        Me.NewPanel1.RoundRectangle = 1.0!
        Me.NewPanel1.ShowCaption = True
        Me.NewPanel1.ShowLine = True
        Me.NewPanel1.Size = New System.Drawing.Size(348, 668)
        Me.NewPanel1.TabIndex = 0
        Me.NewPanel1.Text = "ShortCut Keys"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(239, 598)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 40)
        Me.Button1.TabIndex = 27
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.BackColor = System.Drawing.Color.White
        Me.ListBox1.Font = New System.Drawing.Font("Tahoma", 13.0!)
        Me.ListBox1.ForeColor = System.Drawing.Color.Black
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.ItemHeight = 21
        Me.ListBox1.Items.AddRange(New Object() {"ESC" & Global.Microsoft.VisualBasic.ChrW(9) & "ESCAPE", "F1" & Global.Microsoft.VisualBasic.ChrW(9) & "HELP", "F2" & Global.Microsoft.VisualBasic.ChrW(9) & "CANCEL BILL", "F3" & Global.Microsoft.VisualBasic.ChrW(9) & "REPRINT LAST BILL", "F4" & Global.Microsoft.VisualBasic.ChrW(9) & "SALES", "F5" & Global.Microsoft.VisualBasic.ChrW(9) & "SALES RETURN", "F6" & Global.Microsoft.VisualBasic.ChrW(9) & "VOID", "F7" & Global.Microsoft.VisualBasic.ChrW(9) & "VOID RETURN", "F8" & Global.Microsoft.VisualBasic.ChrW(9) & "LINE DISCOUNT", "F9" & Global.Microsoft.VisualBasic.ChrW(9) & "%DISCOUNT", "F10" & Global.Microsoft.VisualBasic.ChrW(9) & "REPORT", "F11" & Global.Microsoft.VisualBasic.ChrW(9) & "SUBTOTAL", "F12" & Global.Microsoft.VisualBasic.ChrW(9) & "PAY MOOD", "INSERT    REPEAT TRANSACTIONS", "+" & Global.Microsoft.VisualBasic.ChrW(9) & "TOTAL", "*" & Global.Microsoft.VisualBasic.ChrW(9) & "QUANTATY", "Alt+L" & Global.Microsoft.VisualBasic.ChrW(9) & "ITEM LIST", "Alt+F" & Global.Microsoft.VisualBasic.ChrW(9) & "FC ENQUERY", "Alt+H" & Global.Microsoft.VisualBasic.ChrW(9) & "HOLD TRANSACTIONS", "Alt+R" & Global.Microsoft.VisualBasic.ChrW(9) & "RETRIVE TRANSACTIONS", "Alt+P" & Global.Microsoft.VisualBasic.ChrW(9) & "PRICE OVERRIDE", "Alt+D" & Global.Microsoft.VisualBasic.ChrW(9) & "OPEN DRAWER", "Alt+V" & Global.Microsoft.VisualBasic.ChrW(9) & "PRICE VARIFY", "Alt+C" & Global.Microsoft.VisualBasic.ChrW(9) & "LOYAL CUSTOMER", "Alt+S" & Global.Microsoft.VisualBasic.ChrW(9) & "SERIAL NUMBER"})
        Me.ListBox1.Location = New System.Drawing.Point(10, 60)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(328, 588)
        Me.ListBox1.TabIndex = 14
        '
        'frmshortcut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(372, 692)
        Me.Controls.Add(Me.NewPanel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmshortcut"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ShortCut Keys"
        Me.NewPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NewPanel1 As PrisaVex.NewPanel
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
