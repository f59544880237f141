<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class usr_functions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pos_function_button1 = New PrisaVex.pos_function_button()
        Me.btn_next_function = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.pos_function_button1)
        Me.Panel1.Controls.Add(Me.btn_next_function)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(607, 342)
        Me.Panel1.TabIndex = 5
        '
        'pos_function_button1
        '
        Me.pos_function_button1.Column_Count = 5
        Me.pos_function_button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pos_function_button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pos_function_button1.Location = New System.Drawing.Point(30, 0)
        Me.pos_function_button1.Name = "pos_function_button1"
        Me.pos_function_button1.Page_No = 0
        Me.pos_function_button1.Row_Count = 5
        Me.pos_function_button1.Size = New System.Drawing.Size(575, 309)
        Me.pos_function_button1.TabIndex = 2
        Me.pos_function_button1.Text = "pos_function_button1"
        '
        'btn_next_function
        '
        Me.btn_next_function.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_next_function.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btn_next_function.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_next_function.Location = New System.Drawing.Point(30, 309)
        Me.btn_next_function.Name = "btn_next_function"
        Me.btn_next_function.Size = New System.Drawing.Size(575, 31)
        Me.btn_next_function.TabIndex = 2
        Me.btn_next_function.Text = ">>>"
        Me.btn_next_function.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Button4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Location = New System.Drawing.Point(0, 0)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(30, 340)
        Me.Button4.TabIndex = 0
        Me.Button4.Text = "<"
        Me.Button4.UseVisualStyleBackColor = False
        Me.Button4.Visible = False
        '
        'usr_functions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Name = "usr_functions"
        Me.Size = New System.Drawing.Size(607, 342)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents pos_function_button1 As pos_function_button
    Friend WithEvents btn_next_function As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button

End Class
