<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_export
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
        Me.btn_export_shift_sales = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btn_export_shift_sales
        '
        Me.btn_export_shift_sales.Location = New System.Drawing.Point(195, 149)
        Me.btn_export_shift_sales.Name = "btn_export_shift_sales"
        Me.btn_export_shift_sales.Size = New System.Drawing.Size(130, 30)
        Me.btn_export_shift_sales.TabIndex = 0
        Me.btn_export_shift_sales.Text = "Export Sales"
        Me.btn_export_shift_sales.UseVisualStyleBackColor = True
        '
        'frm_export
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 329)
        Me.Controls.Add(Me.btn_export_shift_sales)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_export"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export Data"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_export_shift_sales As System.Windows.Forms.Button
End Class
