<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_maintainance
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
        Me.btn_new = New System.Windows.Forms.Button()
        Me.btn_save = New System.Windows.Forms.Button()
        Me.btn_find = New System.Windows.Forms.Button()
        Me.btn_print = New System.Windows.Forms.Button()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_doc_ref = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dt_doc_date = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_cust_code = New System.Windows.Forms.TextBox()
        Me.txt_cust_name = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_item_code = New System.Windows.Forms.TextBox()
        Me.txt_item_name = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_barcode = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_serial_no = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_qty = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_unit_name = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_descr = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_issue_descr = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_inspection = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmb_status = New System.Windows.Forms.ComboBox()
        Me.btn_add_part = New System.Windows.Forms.Button()
        Me.btn_remove_part = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.SuspendLayout()
        Me.btn_new.Location = New System.Drawing.Point(12, 8)
        Me.btn_new.Size = New System.Drawing.Size(80, 28)
        Me.btn_new.Text = "New"
        Me.btn_save.Location = New System.Drawing.Point(98, 8)
        Me.btn_save.Size = New System.Drawing.Size(80, 28)
        Me.btn_save.Text = "Save"
        Me.btn_find.Location = New System.Drawing.Point(184, 8)
        Me.btn_find.Size = New System.Drawing.Size(80, 28)
        Me.btn_find.Text = "Find"
        Me.btn_print.Location = New System.Drawing.Point(270, 8)
        Me.btn_print.Size = New System.Drawing.Size(80, 28)
        Me.btn_print.Text = "Print"
        Me.btn_close.Location = New System.Drawing.Point(356, 8)
        Me.btn_close.Size = New System.Drawing.Size(80, 28)
        Me.btn_close.Text = "Close"
        Me.Label1.Location = New System.Drawing.Point(12, 49)
        Me.Label1.Size = New System.Drawing.Size(95, 20)
        Me.Label1.Text = "Doc Ref."
        Me.txt_doc_ref.Location = New System.Drawing.Point(110, 46)
        Me.txt_doc_ref.Size = New System.Drawing.Size(160, 20)
        Me.txt_doc_ref.ReadOnly = True
        Me.Label2.Location = New System.Drawing.Point(300, 49)
        Me.Label2.Size = New System.Drawing.Size(95, 20)
        Me.Label2.Text = "Date"
        Me.dt_doc_date.Location = New System.Drawing.Point(400, 46)
        Me.dt_doc_date.Size = New System.Drawing.Size(140, 20)
        Me.dt_doc_date.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label3.Location = New System.Drawing.Point(12, 77)
        Me.Label3.Size = New System.Drawing.Size(95, 20)
        Me.Label3.Text = "Customer"
        Me.txt_cust_code.Location = New System.Drawing.Point(110, 74)
        Me.txt_cust_code.Size = New System.Drawing.Size(160, 20)
        Me.txt_cust_name.Location = New System.Drawing.Point(280, 74)
        Me.txt_cust_name.Size = New System.Drawing.Size(380, 20)
        Me.txt_cust_name.ReadOnly = True
        Me.Label4.Location = New System.Drawing.Point(12, 105)
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.Text = "Item"
        Me.txt_item_code.Location = New System.Drawing.Point(110, 102)
        Me.txt_item_code.Size = New System.Drawing.Size(160, 20)
        Me.txt_item_name.Location = New System.Drawing.Point(280, 102)
        Me.txt_item_name.Size = New System.Drawing.Size(380, 20)
        Me.txt_item_name.ReadOnly = True
        Me.Label5.Location = New System.Drawing.Point(12, 133)
        Me.Label5.Size = New System.Drawing.Size(95, 20)
        Me.Label5.Text = "Barcode"
        Me.txt_barcode.Location = New System.Drawing.Point(110, 130)
        Me.txt_barcode.Size = New System.Drawing.Size(160, 20)
        Me.Label6.Location = New System.Drawing.Point(300, 133)
        Me.Label6.Size = New System.Drawing.Size(95, 20)
        Me.Label6.Text = "Serial No."
        Me.txt_serial_no.Location = New System.Drawing.Point(400, 130)
        Me.txt_serial_no.Size = New System.Drawing.Size(260, 20)
        Me.Label7.Location = New System.Drawing.Point(12, 161)
        Me.Label7.Size = New System.Drawing.Size(95, 20)
        Me.Label7.Text = "Qty"
        Me.txt_qty.Location = New System.Drawing.Point(110, 158)
        Me.txt_qty.Size = New System.Drawing.Size(160, 20)
        Me.txt_qty.Text = "1"
        Me.Label8.Location = New System.Drawing.Point(300, 161)
        Me.Label8.Size = New System.Drawing.Size(95, 20)
        Me.Label8.Text = "Unit"
        Me.txt_unit_name.Location = New System.Drawing.Point(400, 158)
        Me.txt_unit_name.Size = New System.Drawing.Size(260, 20)
        Me.Label9.Location = New System.Drawing.Point(12, 189)
        Me.Label9.Size = New System.Drawing.Size(95, 20)
        Me.Label9.Text = "Description"
        Me.txt_descr.Location = New System.Drawing.Point(110, 186)
        Me.txt_descr.Size = New System.Drawing.Size(550, 20)
        Me.Label10.Location = New System.Drawing.Point(12, 217)
        Me.Label10.Size = New System.Drawing.Size(95, 20)
        Me.Label10.Text = "Issue"
        Me.txt_issue_descr.Location = New System.Drawing.Point(110, 214)
        Me.txt_issue_descr.Size = New System.Drawing.Size(550, 20)
        Me.Label11.Location = New System.Drawing.Point(12, 245)
        Me.Label11.Size = New System.Drawing.Size(95, 20)
        Me.Label11.Text = "Inspection"
        Me.txt_inspection.Location = New System.Drawing.Point(110, 242)
        Me.txt_inspection.Size = New System.Drawing.Size(550, 20)
        Me.Label12.Location = New System.Drawing.Point(12, 273)
        Me.Label12.Size = New System.Drawing.Size(95, 20)
        Me.Label12.Text = "Status"
        Me.cmb_status.Location = New System.Drawing.Point(110, 270)
        Me.cmb_status.Size = New System.Drawing.Size(160, 21)
        Me.cmb_status.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.btn_add_part.Location = New System.Drawing.Point(400, 266)
        Me.btn_add_part.Size = New System.Drawing.Size(120, 28)
        Me.btn_add_part.Text = "Add Part"
        Me.btn_remove_part.Location = New System.Drawing.Point(530, 266)
        Me.btn_remove_part.Size = New System.Drawing.Size(130, 28)
        Me.btn_remove_part.Text = "Remove Part"
        Me.DataGridView1.Location = New System.Drawing.Point(12, 302)
        Me.DataGridView1.Size = New System.Drawing.Size(648, 220)
        Me.DataGridView1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ClientSize = New System.Drawing.Size(672, 534)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btn_new, Me.btn_save, Me.btn_find, Me.btn_print, Me.btn_close, Me.Label1, Me.txt_doc_ref, Me.Label2, Me.dt_doc_date, Me.Label3, Me.txt_cust_code, Me.txt_cust_name, Me.Label4, Me.txt_item_code, Me.txt_item_name, Me.Label5, Me.txt_barcode, Me.Label6, Me.txt_serial_no, Me.Label7, Me.txt_qty, Me.Label8, Me.txt_unit_name, Me.Label9, Me.txt_descr, Me.Label10, Me.txt_issue_descr, Me.Label11, Me.txt_inspection, Me.Label12, Me.cmb_status, Me.btn_add_part, Me.btn_remove_part, Me.DataGridView1})
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Maintenance"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents btn_new As System.Windows.Forms.Button
    Friend WithEvents btn_save As System.Windows.Forms.Button
    Friend WithEvents btn_find As System.Windows.Forms.Button
    Friend WithEvents btn_print As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_doc_ref As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dt_doc_date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_cust_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_cust_name As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_item_code As System.Windows.Forms.TextBox
    Friend WithEvents txt_item_name As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_barcode As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_serial_no As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_qty As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_unit_name As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_descr As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_issue_descr As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_inspection As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmb_status As System.Windows.Forms.ComboBox
    Friend WithEvents btn_add_part As System.Windows.Forms.Button
    Friend WithEvents btn_remove_part As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
End Class
