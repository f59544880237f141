<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Purchase_Invoice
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
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.closebutton = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_doc_date = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_supp_code = New System.Windows.Forms.TextBox()
        Me.txt_supp_name = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_other_ref = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmb_location = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmb_currency = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_rate = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmb_payment = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_rmarks = New System.Windows.Forms.TextBox()
        Me.UsrDocumentTransactions2 = New PrisaVex.UsrDocumentTransactions()
        Me.SuspendLayout()
        Me.Button16.Location = New System.Drawing.Point(12, 8)
        Me.Button16.Size = New System.Drawing.Size(80, 28)
        Me.Button16.Text = "New"
        Me.Button10.Location = New System.Drawing.Point(98, 8)
        Me.Button10.Size = New System.Drawing.Size(80, 28)
        Me.Button10.Text = "Save"
        Me.Button9.Location = New System.Drawing.Point(184, 8)
        Me.Button9.Size = New System.Drawing.Size(80, 28)
        Me.Button9.Text = "Find"
        Me.closebutton.Location = New System.Drawing.Point(270, 8)
        Me.closebutton.Size = New System.Drawing.Size(80, 28)
        Me.closebutton.Text = "Close"
        Me.Button15.Location = New System.Drawing.Point(356, 8)
        Me.Button15.Size = New System.Drawing.Size(80, 28)
        Me.Button15.Text = "Print"
        Me.Label1.Location = New System.Drawing.Point(12, 49)
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.Text = "Doc Ref."
        Me.txt_doc_ref.Location = New System.Drawing.Point(110, 46)
        Me.txt_doc_ref.Size = New System.Drawing.Size(140, 20)
        Me.txt_doc_ref.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(270, 49)
        Me.Label2.Size = New System.Drawing.Size(95, 20)
        Me.Label2.Text = "Date"
        Me.txt_doc_date.Location = New System.Drawing.Point(370, 46)
        Me.txt_doc_date.Size = New System.Drawing.Size(120, 20)
        Me.Label3.Location = New System.Drawing.Point(12, 77)
        Me.Label3.Size = New System.Drawing.Size(95, 20)
        Me.Label3.Text = "Supplier"
        Me.txt_supp_code.Location = New System.Drawing.Point(110, 74)
        Me.txt_supp_code.Size = New System.Drawing.Size(140, 20)
        Me.txt_supp_name.Location = New System.Drawing.Point(270, 74)
        Me.txt_supp_name.Size = New System.Drawing.Size(380, 20)
        Me.Label4.Location = New System.Drawing.Point(12, 105)
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.Text = "Supplier Ref."
        Me.txt_other_ref.Location = New System.Drawing.Point(110, 102)
        Me.txt_other_ref.Size = New System.Drawing.Size(140, 20)
        Me.Label5.Location = New System.Drawing.Point(270, 105)
        Me.Label5.Size = New System.Drawing.Size(95, 20)
        Me.Label5.Text = "Store"
        Me.cmb_location.Location = New System.Drawing.Point(370, 102)
        Me.cmb_location.Size = New System.Drawing.Size(280, 21)
        Me.cmb_location.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label6.Location = New System.Drawing.Point(12, 133)
        Me.Label6.Size = New System.Drawing.Size(95, 20)
        Me.Label6.Text = "Currency"
        Me.cmb_currency.Location = New System.Drawing.Point(110, 130)
        Me.cmb_currency.Size = New System.Drawing.Size(140, 21)
        Me.cmb_currency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label7.Location = New System.Drawing.Point(270, 133)
        Me.Label7.Size = New System.Drawing.Size(95, 20)
        Me.Label7.Text = "Rate"
        Me.txt_rate.Location = New System.Drawing.Point(370, 130)
        Me.txt_rate.Size = New System.Drawing.Size(120, 20)
        Me.txt_rate.Text = "1"
        Me.Label9.Location = New System.Drawing.Point(12, 161)
        Me.Label9.Size = New System.Drawing.Size(95, 20)
        Me.Label9.Text = "Payment"
        Me.cmb_payment.Location = New System.Drawing.Point(110, 158)
        Me.cmb_payment.Size = New System.Drawing.Size(380, 21)
        Me.cmb_payment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label8.Location = New System.Drawing.Point(12, 189)
        Me.Label8.Size = New System.Drawing.Size(95, 20)
        Me.Label8.Text = "Remarks"
        Me.txt_rmarks.Location = New System.Drawing.Point(110, 186)
        Me.txt_rmarks.Size = New System.Drawing.Size(540, 20)
        Me.UsrDocumentTransactions2.Location = New System.Drawing.Point(12, 216)
        Me.UsrDocumentTransactions2.Size = New System.Drawing.Size(960, 392)
        Me.UsrDocumentTransactions2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ClientSize = New System.Drawing.Size(984, 620)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button16, Me.Button10, Me.Button9, Me.closebutton, Me.Button15, Me.Label1, Me.txt_doc_ref, Me.Label2, Me.txt_doc_date, Me.Label3, Me.txt_supp_code, Me.txt_supp_name, Me.Label4, Me.txt_other_ref, Me.Label5, Me.cmb_location, Me.Label6, Me.cmb_currency, Me.Label7, Me.txt_rate, Me.Label9, Me.cmb_payment, Me.Label8, Me.txt_rmarks, Me.UsrDocumentTransactions2})
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Purchase Invoice"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents closebutton As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_date As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_supp_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_supp_name As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_other_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmb_location As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmb_currency As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_rate As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmb_payment As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_rmarks As System.Windows.Forms.TextBox
    Friend WithEvents UsrDocumentTransactions2 As PrisaVex.UsrDocumentTransactions
End Class
