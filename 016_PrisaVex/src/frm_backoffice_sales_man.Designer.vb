<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_backoffice_sales_man
    Inherits PrisaVex.MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnApplySelected = New System.Windows.Forms.Button()
        Me.txtGlobalAmt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtGlobalPerc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_trans_amt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.flpCards = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnApplySelected)
        Me.GroupBox1.Controls.Add(Me.txtGlobalAmt)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtGlobalPerc)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_trans_amt)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 461)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1077, 132)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'btnApplySelected
        '
        Me.btnApplySelected.Location = New System.Drawing.Point(972, 22)
        Me.btnApplySelected.Name = "btnApplySelected"
        Me.btnApplySelected.Size = New System.Drawing.Size(87, 82)
        Me.btnApplySelected.TabIndex = 3
        Me.btnApplySelected.Text = "Apply To All"
        Me.btnApplySelected.UseVisualStyleBackColor = True
        '
        'txtGlobalAmt
        '
        Me.txtGlobalAmt.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.txtGlobalAmt.Location = New System.Drawing.Point(755, 66)
        Me.txtGlobalAmt.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGlobalAmt.Name = "txtGlobalAmt"
        Me.txtGlobalAmt.Size = New System.Drawing.Size(196, 38)
        Me.txtGlobalAmt.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(533, 77)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 17)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Commision Amount"
        '
        'txtGlobalPerc
        '
        Me.txtGlobalPerc.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.txtGlobalPerc.Location = New System.Drawing.Point(292, 66)
        Me.txtGlobalPerc.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGlobalPerc.Name = "txtGlobalPerc"
        Me.txtGlobalPerc.Size = New System.Drawing.Size(196, 38)
        Me.txtGlobalPerc.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(70, 77)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Commision %"
        '
        'txt_trans_amt
        '
        Me.txt_trans_amt.Font = New System.Drawing.Font("Tahoma", 15.0!)
        Me.txt_trans_amt.Location = New System.Drawing.Point(292, 20)
        Me.txt_trans_amt.Margin = New System.Windows.Forms.Padding(4)
        Me.txt_trans_amt.Name = "txt_trans_amt"
        Me.txt_trans_amt.ReadOnly = True
        Me.txt_trans_amt.Size = New System.Drawing.Size(196, 38)
        Me.txt_trans_amt.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(70, 35)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Trans. Amount"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(912, 602)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(181, 39)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(16, 600)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(181, 39)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'flpCards
        '
        Me.flpCards.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpCards.BackColor = System.Drawing.Color.White
        Me.flpCards.Location = New System.Drawing.Point(16, 31)
        Me.flpCards.Name = "flpCards"
        Me.flpCards.Size = New System.Drawing.Size(1077, 423)
        Me.flpCards.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(126, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Choose Employee "
        '
        'frm_backoffice_sales_man
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1105, 654)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.flpCards)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frm_backoffice_sales_man"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Server Screen"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_trans_amt As TextBox
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents txtGlobalPerc As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtGlobalAmt As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents flpCards As FlowLayoutPanel
    Friend WithEvents btnApplySelected As Button
    Friend WithEvents Label1 As Label
End Class
