<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRegisterDegitalMenu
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
        Me.txtDeviceRef = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txten_name = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtar_name = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtmapLocation = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtlatitude = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtlongitude = New System.Windows.Forms.TextBox()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Device Ref."
        Me.txtDeviceRef.Location = New System.Drawing.Point(118, 12)
        Me.txtDeviceRef.Size = New System.Drawing.Size(290, 20)
        Me.txtDeviceRef.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "English Name"
        Me.txten_name.Location = New System.Drawing.Point(118, 40)
        Me.txten_name.Size = New System.Drawing.Size(290, 20)
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Arabic Name"
        Me.txtar_name.Location = New System.Drawing.Point(118, 68)
        Me.txtar_name.Size = New System.Drawing.Size(290, 20)
        Me.txtar_name.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.Text = "Map Location"
        Me.txtmapLocation.Location = New System.Drawing.Point(118, 96)
        Me.txtmapLocation.Size = New System.Drawing.Size(290, 20)
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.Text = "Latitude"
        Me.txtlatitude.Location = New System.Drawing.Point(118, 124)
        Me.txtlatitude.Size = New System.Drawing.Size(120, 20)
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.Size = New System.Drawing.Size(100, 20)
        Me.Label6.Text = "Longitude"
        Me.txtlongitude.Location = New System.Drawing.Point(118, 152)
        Me.txtlongitude.Size = New System.Drawing.Size(120, 20)
        Me.btn_ok.Location = New System.Drawing.Point(202, 208)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "Register"
        Me.btn_cancel.Location = New System.Drawing.Point(308, 208)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.btn_ok
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(420, 250)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtDeviceRef, Me.Label2, Me.txten_name, Me.Label3, Me.txtar_name, Me.Label4, Me.txtmapLocation, Me.Label5, Me.txtlatitude, Me.Label6, Me.txtlongitude, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register Digital Menu"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDeviceRef As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txten_name As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtar_name As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtmapLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtlatitude As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtlongitude As System.Windows.Forms.TextBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
