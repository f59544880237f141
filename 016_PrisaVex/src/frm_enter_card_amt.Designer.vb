<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_enter_card_amt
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_curr_name = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbl_rate = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_requir_amt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_card_ref = New System.Windows.Forms.TextBox()
        Me.lbl_statues = New System.Windows.Forms.Label()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.lbl_curr_name.Location = New System.Drawing.Point(86, 12)
        Me.lbl_curr_name.Size = New System.Drawing.Size(262, 24)
        Me.lbl_curr_name.Text = ""
        Me.lbl_curr_name.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(86, 42)
        Me.Label4.Size = New System.Drawing.Size(60, 20)
        Me.Label4.Text = "Rate"
        Me.lbl_rate.Location = New System.Drawing.Point(152, 42)
        Me.lbl_rate.Size = New System.Drawing.Size(100, 20)
        Me.lbl_rate.Text = ""
        Me.Label1.Location = New System.Drawing.Point(12, 93)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Text = "Amount due"
        Me.txt_requir_amt.Location = New System.Drawing.Point(128, 90)
        Me.txt_requir_amt.Size = New System.Drawing.Size(220, 20)
        Me.txt_requir_amt.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(12, 121)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Text = "Amount paid"
        Me.txt_amt.Location = New System.Drawing.Point(128, 118)
        Me.txt_amt.Size = New System.Drawing.Size(220, 20)
        Me.Label3.Location = New System.Drawing.Point(12, 149)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Label3.Text = "Card Ref."
        Me.txt_card_ref.Location = New System.Drawing.Point(128, 146)
        Me.txt_card_ref.Size = New System.Drawing.Size(220, 20)
        Me.lbl_statues.Location = New System.Drawing.Point(128, 170)
        Me.lbl_statues.Size = New System.Drawing.Size(220, 20)
        Me.lbl_statues.Text = "Card reference required"
        Me.lbl_statues.ForeColor = System.Drawing.Color.Red
        Me.btn_ok.Location = New System.Drawing.Point(142, 218)
        Me.btn_ok.Size = New System.Drawing.Size(100, 30)
        Me.btn_ok.Text = "OK"
        Me.btn_cancel.Location = New System.Drawing.Point(248, 218)
        Me.btn_cancel.Size = New System.Drawing.Size(100, 30)
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.btn_ok
        Me.CancelButton = Me.btn_cancel
        Me.ClientSize = New System.Drawing.Size(360, 260)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.lbl_curr_name, Me.Label4, Me.lbl_rate, Me.Label1, Me.txt_requir_amt, Me.Label2, Me.txt_amt, Me.Label3, Me.txt_card_ref, Me.lbl_statues, Me.btn_ok, Me.btn_cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Card Payment"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_curr_name As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbl_rate As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_requir_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_card_ref As System.Windows.Forms.TextBox
    Friend WithEvents lbl_statues As System.Windows.Forms.Label
    Friend WithEvents btn_ok As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
End Class
