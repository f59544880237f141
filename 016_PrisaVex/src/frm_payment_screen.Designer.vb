<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_payment_screen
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txt_balance = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_total_paid = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_have_to_pay = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Usr_paymentmethod1 = New PrisaVex.usr_paymentmethod()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btn_next_group1 = New System.Windows.Forms.Button()
        Me.btn_prev_group1 = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 30
        Me.DataGridView1.Size = New System.Drawing.Size(800, 144)
        Me.DataGridView1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackgroundImage = My.Resources.Resources.buttoneff75x60
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.txt_balance)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txt_total_paid)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txt_have_to_pay)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(12, 162)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 57)
        Me.Panel1.TabIndex = 60
        '
        'txt_balance
        '
        Me.txt_balance.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_balance.Location = New System.Drawing.Point(675, 12)
        Me.txt_balance.Name = "txt_balance"
        Me.txt_balance.ReadOnly = True
        Me.txt_balance.Size = New System.Drawing.Size(92, 30)
        Me.txt_balance.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(567, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 20)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Balance"
        '
        'txt_total_paid
        '
        Me.txt_total_paid.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_total_paid.Location = New System.Drawing.Point(425, 12)
        Me.txt_total_paid.Name = "txt_total_paid"
        Me.txt_total_paid.ReadOnly = True
        Me.txt_total_paid.Size = New System.Drawing.Size(92, 30)
        Me.txt_total_paid.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(312, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Total Paid"
        '
        'txt_have_to_pay
        '
        Me.txt_have_to_pay.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_have_to_pay.Location = New System.Drawing.Point(148, 12)
        Me.txt_have_to_pay.Name = "txt_have_to_pay"
        Me.txt_have_to_pay.ReadOnly = True
        Me.txt_have_to_pay.Size = New System.Drawing.Size(92, 30)
        Me.txt_have_to_pay.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Have To Pay"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Image = My.Resources.Resources.Closeing24
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(12, 442)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(111, 37)
        Me.Button1.TabIndex = 61
        Me.Button1.Text = "Cancel"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Usr_paymentmethod1
        '
        Me.Usr_paymentmethod1.BackColor = System.Drawing.Color.White
        Me.Usr_paymentmethod1.ColumnsCount = 7
        Me.Usr_paymentmethod1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Usr_paymentmethod1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Usr_paymentmethod1.Location = New System.Drawing.Point(40, 0)
        Me.Usr_paymentmethod1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Usr_paymentmethod1.Name = "Usr_paymentmethod1"
        Me.Usr_paymentmethod1.PageIndex = 0
        Me.Usr_paymentmethod1.RowsCount = 2
        Me.Usr_paymentmethod1.Size = New System.Drawing.Size(720, 217)
        Me.Usr_paymentmethod1.TabIndex = 62
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.Usr_paymentmethod1)
        Me.Panel2.Controls.Add(Me.btn_next_group1)
        Me.Panel2.Controls.Add(Me.btn_prev_group1)
        Me.Panel2.Location = New System.Drawing.Point(12, 225)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(800, 217)
        Me.Panel2.TabIndex = 65
        '
        'btn_next_group1
        '
        Me.btn_next_group1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_next_group1.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_next_group1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_next_group1.Location = New System.Drawing.Point(760, 0)
        Me.btn_next_group1.Name = "btn_next_group1"
        Me.btn_next_group1.Size = New System.Drawing.Size(40, 217)
        Me.btn_next_group1.TabIndex = 65
        Me.btn_next_group1.Text = ">"
        Me.btn_next_group1.UseVisualStyleBackColor = False
        '
        'btn_prev_group1
        '
        Me.btn_prev_group1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_prev_group1.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn_prev_group1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_prev_group1.Location = New System.Drawing.Point(0, 0)
        Me.btn_prev_group1.Name = "btn_prev_group1"
        Me.btn_prev_group1.Size = New System.Drawing.Size(40, 217)
        Me.btn_prev_group1.TabIndex = 64
        Me.btn_prev_group1.Text = "<"
        Me.btn_prev_group1.UseVisualStyleBackColor = False
        '
        'frm_payment_screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(824, 481)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frm_payment_screen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Return Payment"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txt_total_paid As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_have_to_pay As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents txt_balance As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Usr_paymentmethod1 As usr_paymentmethod
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btn_next_group1 As Button
    Friend WithEvents btn_prev_group1 As Button
End Class
