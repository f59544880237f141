<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_copy_jewllery_item_progress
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
        Me.lbl_progress = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btn_stop = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lbl_progress.Location = New System.Drawing.Point(12, 12)
        Me.lbl_progress.Size = New System.Drawing.Size(296, 20)
        Me.lbl_progress.Text = ""
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 38)
        Me.ProgressBar1.Size = New System.Drawing.Size(296, 20)
        Me.btn_stop.Location = New System.Drawing.Point(208, 70)
        Me.btn_stop.Size = New System.Drawing.Size(100, 30)
        Me.btn_stop.Text = "Stop"
        Me.CancelButton = Me.btn_stop
        Me.ClientSize = New System.Drawing.Size(320, 110)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbl_progress, Me.ProgressBar1, Me.btn_stop})
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.Timer1.Interval = 300
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copying"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lbl_progress As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btn_stop As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
