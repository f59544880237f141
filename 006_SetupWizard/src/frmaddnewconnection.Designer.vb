<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmaddnewconnection
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_connection_name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmb_server = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_user = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_password = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmb_database = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(480, 80)
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Connection Name"
        '
        'txt_connection_name
        '
        Me.txt_connection_name.Location = New System.Drawing.Point(112, 96)
        Me.txt_connection_name.Name = "txt_connection_name"
        Me.txt_connection_name.Size = New System.Drawing.Size(180, 21)
        Me.txt_connection_name.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Server Name"
        '
        'cmb_server
        '
        Me.cmb_server.Location = New System.Drawing.Point(112, 124)
        Me.cmb_server.Name = "cmb_server"
        Me.cmb_server.Size = New System.Drawing.Size(180, 21)
        Me.cmb_server.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 156)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "User Name"
        '
        'txt_user
        '
        Me.txt_user.Location = New System.Drawing.Point(112, 152)
        Me.txt_user.Name = "txt_user"
        Me.txt_user.Size = New System.Drawing.Size(180, 21)
        Me.txt_user.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 184)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Password"
        '
        'txt_password
        '
        Me.txt_password.Location = New System.Drawing.Point(112, 180)
        Me.txt_password.Name = "txt_password"
        Me.txt_password.Size = New System.Drawing.Size(180, 21)
        Me.txt_password.TabIndex = 3
        Me.txt_password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 212)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Database"
        '
        'cmb_database
        '
        Me.cmb_database.Location = New System.Drawing.Point(112, 208)
        Me.cmb_database.Name = "cmb_database"
        Me.cmb_database.Size = New System.Drawing.Size(180, 21)
        Me.cmb_database.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(300, 160)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(168, 25)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Use default login"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(300, 188)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(168, 25)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "Refresh"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(300, 116)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(168, 25)
        Me.Button3.TabIndex = 12
        Me.Button3.Text = "Find network servers"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(378, 240)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(90, 25)
        Me.Button4.TabIndex = 13
        Me.Button4.Text = "Save"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(12, 240)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(90, 25)
        Me.Button5.TabIndex = 14
        Me.Button5.Text = "Cancel"
        Me.Button5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmaddnewconnection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button5
        Me.ClientSize = New System.Drawing.Size(480, 277)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_connection_name)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmb_server)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_user)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_password)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmb_database)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "frmaddnewconnection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Connection Details"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_connection_name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmb_server As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_user As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_password As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmb_database As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
End Class
