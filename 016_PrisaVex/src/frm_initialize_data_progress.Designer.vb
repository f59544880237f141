<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_initialize_data_progress
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ProgressBar1.Size = New System.Drawing.Size(460, 24)
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_close.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btn_close.Size = New System.Drawing.Size(460, 30)
        Me.btn_close.Text = "Close"
        Me.btn_close.Enabled = False
        Me.ClientSize = New System.Drawing.Size(460, 320)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btn_close)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Initializing Data"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btn_close As System.Windows.Forms.Button
End Class
