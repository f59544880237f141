<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaskedBoX
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.MaskedTextBox1 = New System.Windows.Forms.TextBox()
        Me.DateTimePicker11 = New System.Windows.Forms.DateTimePicker()
        Me.SuspendLayout()
        '
        'MaskedTextBox1
        '
        Me.MaskedTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MaskedTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.MaskedTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.MaskedTextBox1.Name = "MaskedTextBox1"
        Me.MaskedTextBox1.Size = New System.Drawing.Size(162, 22)
        Me.MaskedTextBox1.TabIndex = 3
        '
        'DateTimePicker11
        '
        Me.DateTimePicker11.Dock = System.Windows.Forms.DockStyle.Right
        Me.DateTimePicker11.Location = New System.Drawing.Point(162, 0)
        Me.DateTimePicker11.Margin = New System.Windows.Forms.Padding(4)
        Me.DateTimePicker11.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.DateTimePicker11.MinDate = New Date(1899, 1, 1, 0, 0, 0, 0)
        Me.DateTimePicker11.Name = "DateTimePicker11"
        Me.DateTimePicker11.Size = New System.Drawing.Size(24, 22)
        Me.DateTimePicker11.TabIndex = 0
        Me.DateTimePicker11.TabStop = False
        '
        'MaskedBoX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MaskedTextBox1)
        Me.Controls.Add(Me.DateTimePicker11)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "MaskedBoX"
        Me.Size = New System.Drawing.Size(186, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MaskedTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker11 As System.Windows.Forms.DateTimePicker
End Class
