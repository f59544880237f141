<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_subscripe_freez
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dt_sub_from = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dt_sub_to = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dt_from = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dt_to = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Text = "Subscription from"
        Me.dt_sub_from.Location = New System.Drawing.Point(128, 12)
        Me.dt_sub_from.Size = New System.Drawing.Size(240, 20)
        Me.dt_sub_from.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Text = "Subscription to"
        Me.dt_sub_to.Location = New System.Drawing.Point(128, 40)
        Me.dt_sub_to.Size = New System.Drawing.Size(240, 20)
        Me.dt_sub_to.Enabled = False
        Me.Label3.Location = New System.Drawing.Point(12, 79)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Text = "Freeze from"
        Me.dt_from.Location = New System.Drawing.Point(128, 76)
        Me.dt_from.Size = New System.Drawing.Size(240, 20)
        Me.Label4.Location = New System.Drawing.Point(12, 107)
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Label4.Text = "Freeze to"
        Me.dt_to.Location = New System.Drawing.Point(128, 104)
        Me.dt_to.Size = New System.Drawing.Size(240, 20)
        Me.Label5.Location = New System.Drawing.Point(12, 135)
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Label5.Text = "Reason"
        Me.TextBox1.Location = New System.Drawing.Point(128, 132)
        Me.TextBox1.Size = New System.Drawing.Size(240, 20)
        Me.btn_ok.Location = New System.Drawing.Point(162, 188)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.Location = New System.Drawing.Point(268, 188)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(380, 230)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.dt_sub_from, Me.Label2, Me.dt_sub_to, Me.Label3, Me.dt_from, Me.Label4, Me.dt_to, Me.Label5, Me.TextBox1, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Freeze Subscription"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dt_sub_from As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dt_sub_to As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dt_from As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dt_to As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
