<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_payment_voucher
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
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dt_doc = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_supplier = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_supp_name = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmb_source = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_amt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_ref_no = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_note = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btn_save = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.Text = "Doc Ref"
        Me.txt_doc_ref.Location = New System.Drawing.Point(108, 12)
        Me.txt_doc_ref.Size = New System.Drawing.Size(260, 21)
        Me.txt_doc_ref.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.Text = "Date"
        Me.dt_doc.Location = New System.Drawing.Point(108, 40)
        Me.dt_doc.Size = New System.Drawing.Size(260, 21)
        Me.dt_doc.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Size = New System.Drawing.Size(90, 20)
        Me.Label3.Text = "Supplier"
        Me.txt_supplier.Location = New System.Drawing.Point(108, 68)
        Me.txt_supplier.Size = New System.Drawing.Size(260, 21)
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Size = New System.Drawing.Size(90, 20)
        Me.Label4.Text = "Name"
        Me.txt_supp_name.Location = New System.Drawing.Point(108, 96)
        Me.txt_supp_name.Size = New System.Drawing.Size(260, 21)
        Me.txt_supp_name.ReadOnly = True
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.Size = New System.Drawing.Size(90, 20)
        Me.Label5.Text = "Pay From"
        Me.cmb_source.Location = New System.Drawing.Point(108, 124)
        Me.cmb_source.Size = New System.Drawing.Size(260, 21)
        Me.cmb_source.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.Size = New System.Drawing.Size(90, 20)
        Me.Label6.Text = "Amount"
        Me.txt_amt.Location = New System.Drawing.Point(108, 152)
        Me.txt_amt.Size = New System.Drawing.Size(260, 21)
        Me.Label7.Location = New System.Drawing.Point(12, 183)
        Me.Label7.Size = New System.Drawing.Size(90, 20)
        Me.Label7.Text = "Reference"
        Me.txt_ref_no.Location = New System.Drawing.Point(108, 180)
        Me.txt_ref_no.Size = New System.Drawing.Size(260, 21)
        Me.Label8.Location = New System.Drawing.Point(12, 211)
        Me.Label8.Size = New System.Drawing.Size(90, 20)
        Me.Label8.Text = "Note"
        Me.txt_note.Location = New System.Drawing.Point(108, 208)
        Me.txt_note.Size = New System.Drawing.Size(260, 21)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.Location = New System.Drawing.Point(12, 240)
        Me.DataGridView1.Size = New System.Drawing.Size(600, 200)
        Me.btn_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_save.Location = New System.Drawing.Point(512, 448)
        Me.btn_save.Size = New System.Drawing.Size(100, 30)
        Me.btn_save.Text = "Save"
        Me.ClientSize = New System.Drawing.Size(624, 490)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txt_doc_ref, Me.Label2, Me.dt_doc, Me.Label3, Me.txt_supplier, Me.Label4, Me.txt_supp_name, Me.Label5, Me.cmb_source, Me.Label6, Me.txt_amt, Me.Label7, Me.txt_ref_no, Me.Label8, Me.txt_note, Me.DataGridView1, Me.btn_save})
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payment Voucher"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dt_doc As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_supplier As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_supp_name As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmb_source As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_amt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_ref_no As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_note As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btn_save As System.Windows.Forms.Button
End Class
