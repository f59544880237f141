<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucSalesRepCard
    Inherits System.Windows.Forms.UserControl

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
        Me.chk_select = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_perc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        Me.chk_select.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.chk_select.Location = New System.Drawing.Point(6, 6)
        Me.chk_select.Size = New System.Drawing.Size(200, 24)
        Me.Label1.Location = New System.Drawing.Point(6, 38)
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.Text = "%"
        Me.txt_perc.Location = New System.Drawing.Point(50, 35)
        Me.txt_perc.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Location = New System.Drawing.Point(6, 64)
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.Text = "Amt"
        Me.txt_amt.Location = New System.Drawing.Point(50, 61)
        Me.txt_amt.Size = New System.Drawing.Size(70, 20)
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chk_select, Me.Label1, Me.txt_perc, Me.Label2, Me.txt_amt})
        Me.Size = New System.Drawing.Size(212, 92)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents chk_select As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_perc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_amt As System.Windows.Forms.TextBox
End Class
