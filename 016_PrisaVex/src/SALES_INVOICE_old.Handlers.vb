' Runs the old sales-invoice screen: on load it reads the stock, tag-price and payment-change
' system parameters, binds the payment and currency lists and opens a blank document. Saving runs
' Button10, then Check_Input, the Post dialog, a credit-limit check for customer-account sales,
' then Save_Document, Print_Invoice, a reload of the saved document and a refresh of all customer
' balances. Printing, thermal printing and e-mail all drive frmSalesInvoice_Report with its
' document range set to the one invoice. The Loaded flag keeps the change handlers idle until Load
' has finished binding. The grid control's RefreshGrid event runs the stock and tag-price checks
' in RefreshGrid. The customer lookup keeps the customer row in txt_cust_code.Tag and rebinds the
' address list each time it runs.
Imports System.Data.SqlClient
Imports System.Text
Imports maxmail

' The handlers of the old sales-invoice screen's controls, as its fuller twin
' frm_credit_note_deleted has them (the invoice prints through frmSalesInvoice_Report), with the
' lookups, checks and fills they call.
Partial Public Class SALES_INVOICE_old
    Inherits MyFrmStyle

    ''' <summary>
    ''' When set, Get_Customer_Info reselects this address code each time it rebinds cmb_address.
    ''' </summary>
    Public Property selectedAddressCode As String = Nothing

    ''' <summary>
    ''' Loaded is set only on the last line, so TextChanged and SelectedValueChanged events raised
    ''' while the lists are bound and the blank document is loaded do nothing.
    ''' </summary>
    Private Sub SALES_INVOICE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim block_sales_no_stock As String = mycon.IsNull(Code.get_system_parameter_value("block_sales_no_stock"), "No")
        ' Only the exact text "Yes" turns the check on; a missing parameter defaults to "No". The
        ' flag is also copied to the grid control so both sides use the same rule.
        If block_sales_no_stock = "Yes" Then
            check_stock_before_sales = True
            usr_sales1.check_stock_before_sales = check_stock_before_sales
        End If
        If mycon.IsNull(Code.get_system_parameter_value("block_sale_less_tag_price"), "No") = "Yes" Then
            block_sale_less_tag_price = True
        End If
        ' A missing parameter gives 6.
        Change_Payment_Method_Time = mycon.IsNull(Code.get_system_parameter_value("allow_change_invoice_payment_method_time"), 6)
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        Load_payments()
        Load_Currency()
        load_document("")
        usr_sales1.Init_Information()
        load_Sales_man()
        ' Keeps the parameter's raw text ("No" when missing), not a Boolean.
        Effect_Stock = mycon.IsNull(Code.get_system_parameter_value("sales_invoice_minus_Stock"), "No")
        ' The receipt-voucher link is enabled only when the user's page table holds page 260 or
        ' 398.
        If dst_pages.Tables("pages").Select("page_id in ('260','398')").Length > 0 Then
            lbl_receipt_voucher.Enabled = True
        Else
            lbl_receipt_voucher.Enabled = False
        End If
        Loaded = True
    End Sub

    Private Sub SALES_INVOICE_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Shown runs after Load, so Loaded is already True here. Setting SelectedValue raises
        ' SelectedValueChanged only when the value changes, which is why the handler is called
        ' directly to fill the rate for the default currency.
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        cmb_currency_SelectedValueChanged(sender, New System.EventArgs)
        usr_sales1.btn_copy.Visible = False
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' The screen is cleared only when Delete_Document reports success; Button9 passes True as
        ' the third argument for a reopen.
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then
            CLEARALL()
        End If
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Check_Input calls Get_Customer_Info, which sets cmb_address.DataSource to Nothing and
        ' rebuilds it, so the chosen address is saved here and restored at the end.
        Dim currentAddress As String = cmb_address.SelectedValue
        Try
            ' A failure while defaulting the currency is ignored and the save goes on.
            If IsNothing(cmb_currency.SelectedValue) Then cmb_currency.SelectedValue = Default_Currency_Code
        Catch
        End Try
        ' An exception inside Check_Input also yields False, so the save stops.
        If Not Check_Input() Then Return
        Dim Post_Status As String = ""
        ' Cancel leaves without saving; OK gives "P" (posted) or "O" (open). Post may refuse "P"
        ' when the role lacks the post right.
        Using frm As New Post(doc_type)
            If frm.ShowDialog <> DialogResult.OK Then Exit Sub
            Post_Status = frm.status
        End Using

        ' Value "0" is the customer-account row that Load_payments adds, so the credit-limit check
        ' applies to credit sales only.
        If cmb_payment.SelectedValue.ToString = "0" Then
            Try
                Dim cusData As DataRow = Code.Get_Customer_Info(txt_cust_code.Text)
                Dim isOverLimitBlocked As Boolean = mycon.IsNull(cusData("limitation_block"), False)
                ' Customers without limitation_block skip the check through Exit Try and are saved
                ' at any balance.
                If Not isOverLimitBlocked Then Exit Try
                Dim creditLimit As Double = mycon.IsNull(cusData("crlimit"), 0)
                Dim balance As Double = mycon.IsNull(cusData("balance"), 0)
                ' Example: balance 800, crlimit 1000, net amount 250 gives 1050, which is over the
                ' limit and blocks a posted save; the same invoice saved as open ("O") passes.
                Dim Netamt As Double = balance + Convert.ToDouble(CDec(mycon.IsNull(usr_sales1.txt_net_amt.Text, 0)))
                If Post_Status = "P" Then
                    If Netamt > creditLimit Then
                        Code.MsgBox("Credit customer over limit, cannot continue saving invoice.", Nothing, Nothing, MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failed customer lookup stops the save, so a customer that cannot be read is
                ' never saved on credit.
                Code.MsgBox("Customer credit validation failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Exit Sub
            End Try
        End If
        Try
            ' The invoice is reloaded by its reference only after a successful save, so the screen
            ' shows the stored document; balances are recomputed afterwards.
            If Save_Document(Post_Status) Then
                Print_Invoice(Post_Status)
                load_document(txt_doc_ref.Text)
                Code.update_all_customer_balance()
            End If
        Catch ex As Exception
            Code.MsgBox("Error saving document: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
        End Try
        ' Restores the address that Get_Customer_Info's rebinding cleared.
        cmb_address.SelectedValue = currentAddress
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        ' Both ends of the document range are this invoice, both dates are its date and every
        ' status is included; the report runs only when a reference is loaded.
        Dim frm As New frmSalesInvoice_Report
        frm.txtDocRefFrom.Text = txt_doc_ref.Text
        frm.txtDocRefTo.Text = txt_doc_ref.Text
        frm.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        frm.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        frm.Usr_document_status1.chk_all.Checked = True
        If txt_doc_ref.Text <> "" Then

            frm.btnPrint_Click(Me, New EventArgs)

        End If
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' Asks for confirmation only when the grid holds rows flagged isnew; otherwise it clears
        ' without asking.
        If usr_sales1.dst_doc.Tables(0).Select("isnew=TRUE", "").Length > 0 Then
            If Code.MsgBox("you already have changes , are you sure want to clear !", "", MsgBoxStyle.YesNo, MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        CLEARALL()
        Button10.Enabled = True
        Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        cmb_currency.SelectedValue = Default_Currency_Code
        ' Loads a blank document, as Load does.
        load_document("")
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New System.EventArgs)
    End Sub

    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim frm As New frm_find_document
        frm.doc_type = doc_type
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Loads the chosen document and resets the grid's decimals to the default currency; a
            ' Re_Open choice deletes its stored copy with reopen=True so it can be saved again.
            load_document(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
            usr_sales1.SetCurrency_Decimal(Code.Default_Currency_Decimal)
            If frm.Re_Open Then
                If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, True) Then
                    Button10.Enabled = True
                End If
            End If
        End If
    End Sub

    Private Sub btn_add_sales_man_Click(sender As System.Object, e As System.EventArgs) Handles btn_add_sales_man.Click
        Dim s As New Sales_Person
        s.ShowDialog()
        ' Reloads the salesman list after the add dialog closes.
        load_Sales_man()
    End Sub

    Private Sub btn_change_payment_method_Click(sender As System.Object, e As System.EventArgs) Handles btn_change_payment_method.Click
        Try
            ' Does nothing while the save button is enabled.
            If Button10.Enabled = True Then Exit Sub
            Dim frm As New frm_change_payment_method
            frm.txt_cust_code.Text = txt_cust_code.Text
            frm.txt_cust_name.Text = txt_cust_name.Text
            ' Reads the invoice's current payment account and the customer's own account;
            ' receipt_voucher is always the empty string here.
            Dim qur As String = "select payment_acc_ref,cust_code,(select acc_ref from cust_master where code=cust_code) as cust_acc_ref,'' as receipt_voucher from SO_IN_HEADER where doc_ref=@doc_ref"
            frm.Load_doc_info(txt_doc_ref.Text, qur)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                'get doc acc info
                Dim row As DataRow = get_doc_acc_info(txt_doc_ref.Text, frm.old_receipt_voucher)
                If IsNothing(row) = False Then
                    Dim doc_tran_ref As String = row.Item("doc_tran_ref").ToString()
                    Dim cust_acc_ref As String = frm.cust_acc_ref
                    Dim old_payment_acc_ref As String
                    ' "0" stands for the customer account, so the old ledger account is the
                    ' customer's acc_ref.
                    If frm.old_payment_method = "0" Then
                        old_payment_acc_ref = cust_acc_ref
                    Else
                        old_payment_acc_ref = frm.old_payment_method
                    End If
                    Dim new_payment_acc_ref As String
                    ' Choosing customer account again takes the account shown in the dialog; any
                    ' other choice is itself an account ref, because cmb_payment's value member is
                    ' acc_ref.
                    If frm.cmb_payment.SelectedValue = "0" Then
                        new_payment_acc_ref = frm.txt_acc_ref.Text
                    Else
                        new_payment_acc_ref = frm.cmb_payment.SelectedValue
                    End If
                    ' One batch moves the header and, in the invoice's latest journal
                    ' (doc_tran_ref), only the lines posted to the old account. Example: old "0"
                    ' (customer account) and new cash account "1010" set payment_acc_ref to 1010
                    ' and move the customer lines of that journal to 1010. A DBNull doc_tran_ref
                    ' becomes "", which matches no journal lines.
                    qur = "update so_in_header set payment_acc_ref=@new_payment_acc_ref where doc_ref=@doc_ref ;"
                    qur &= " update acc_trans_master set acc_ref= @new_payment_acc_ref where tran_ref=@doc_tran_ref and acc_ref=@old_payment_acc_ref"
                    Dim cmd As New SqlCommand(qur, Connect)
                    cmd.Parameters.AddWithValue("@new_payment_acc_ref", If(new_payment_acc_ref, ""))
                    cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                    cmd.Parameters.AddWithValue("@doc_tran_ref", If(doc_tran_ref, ""))
                    cmd.Parameters.AddWithValue("@old_payment_acc_ref", If(old_payment_acc_ref, ""))
                    cmd.ExecuteNonQuery()
                    ' Copies the dialog's payment method and customer back to the screen.
                    cmb_payment.SelectedValue = frm.cmb_payment.SelectedValue
                    txt_cust_code.Text = frm.txt_cust_code.Text
                    txt_cust_name.Text = frm.txt_cust_name.Text
                    MsgBox("Payment Method Changed", "", MsgBoxStyle.Information, MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Same single-document range as Button15, but report type index 2 and AutoPrint, and the
    ''' report form is disposed afterwards.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As System.Object, e As System.EventArgs) Handles btn_print_thermall.Click
        Dim f As New frmSalesInvoice_Report
        f.txtDocRefFrom.Text = txt_doc_ref.Text
        f.txtDocRefTo.Text = txt_doc_ref.Text
        f.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        f.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        f.Usr_document_status1.chk_all.Checked = True
        f.ComboBox1.SelectedIndex = 2
        f.AutoPrint = True
        If txt_doc_ref.Text <> "" Then f.btnPrint_Click(Me, New EventArgs)
        f.Dispose()
    End Sub

    Private Sub btn_send_mail_Click(sender As System.Object, e As System.EventArgs) Handles btn_send_mail.Click

        ' With Code.ExportMode on, the report run leaves its output in Code.ExportedStream, which
        ' is attached as <doc_ref>.pdf; the shared stream is then cleared so it is not reused.
        If txt_doc_ref.Text <> "" Then
            Dim frm As New frm_send_email
            Dim rprt As New frmSalesInvoice_Report
            Code.ExportMode = True
            rprt.txtDocRefFrom.Text = txt_doc_ref.Text
            rprt.txtDocRefTo.Text = txt_doc_ref.Text
            rprt.btnPrint_Click(Me, New EventArgs)
            Dim attache_file As New MaxEmail.AttachedFile()
            attache_file.FileName = txt_doc_ref.Text & ".pdf"
            attache_file.Data = Code.ExportedStream
            Code.ExportedStream = Nothing
            frm.Attachments.Add(attache_file)
            frm.Show()
        Else
            MsgBox("sorry, there is not selected document to send!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End If
        ' Reset on both paths, so later report runs print normally.
        Code.ExportMode = False
    End Sub

    Private Sub btn_terms_Click(sender As System.Object, e As System.EventArgs) Handles btn_terms.Click
        Dim f As New frm_bill_terms
        ' The terms table (Tables(1)) is replaced by one row holding the dialog's English and
        ' Arabic terms as RTF, and the button caption shows the term name.
        If Not IsNothing(dst_doc) Then
            If dst_doc.Tables.Count > 0 Then
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dst_doc.Tables(1).Rows.Clear()
                    Dim r As DataRow = dst_doc.Tables(1).Rows.Add()
                    r.Item("condition_en_details") = f.txt_en_cond.Rtf
                    r.Item("condition_ar_details") = f.txt_ar_cond.Rtf
                    r.Item("name") = f.ComboBox1.SelectedItem("condition_name")
                    btn_terms.Text = r.Item("name")
                End If
            End If
        End If
    End Sub

    Private Sub pic_other_ref_Click(sender As System.Object, e As System.EventArgs) Handles pic_other_ref.Click
        ' Lists the invoices already saved with the same other reference.
        MsgBox(Get_Used_Other_Ref(txt_other_ref.Text), , , MsgBoxStyle.Exclamation)
    End Sub

    Private Sub TextBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_cust_code.KeyDown
        ' Space opens the customer list; the lookup runs even after Cancel, so it reloads whatever
        ' code is in the box.
        Select Case e.KeyCode
            Case Keys.Space
                Dim FRM As New Cus_List_Help
                FRM.Backoffice_mode = True
                FRM.BringToFront()
                If FRM.ShowDialog = DialogResult.OK Then
                    txt_cust_code.Text = FRM.Selected_Customer.Cells("code").Value
                    txt_cust_name.Text = FRM.Selected_Customer.Cells("name").Value
                End If
                Get_Customer_Info(txt_cust_code.Text, True)
        End Select
    End Sub

    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        ' Each change after load clears the customer fields, resets the currency and balance to
        ' defaults, and reloads the customer with refill; the edit-customer link is enabled only
        ' for a non-empty code.
        If Loaded Then
            usr_sales1.Supp_Cust_Code = txt_cust_code.Text
            txt_cust_name.Text = ""
            txt_mobile.Text = ""
            txt_address.Text = ""
            cmb_currency.SelectedValue = Default_Currency_Code
            txt_rate.Text = ""
            txt_customer_balance.Text = 0
            Get_Customer_Info(txt_cust_code.Text, True)
            If Len(txt_cust_code.Text) > 0 Then
                lbl_edit_customer.Enabled = True
            Else
                lbl_edit_customer.Enabled = False
            End If
        End If
    End Sub

    Private Sub usr_sales1_Load(sender As System.Object, e As System.EventArgs) Handles usr_sales1.Load

    End Sub

    ''' <summary>
    ''' The grid raises this event; Nothing makes RefreshGrid build its own command on Connect.
    ''' </summary>
    Private Sub usr_sales1_RefreshGrid() Handles usr_sales1.RefreshGrid
        RefreshGrid(Nothing)
    End Sub

    ''' <summary>
    ''' Gate read by the text and currency change handlers and by SetCurrency; set True at the end
    ''' of Load.
    ''' </summary>
    Private _Loaded As Boolean
    Public Property Loaded As Boolean
        Get
            Return _Loaded
        End Get
        Set(ByVal value As Boolean)
            _Loaded = value
        End Set
    End Property

    Private _Effect_Stock As String
    Public Property Effect_Stock As String
        Get
            Return _Effect_Stock
        End Get
        Set(ByVal value As String)
            _Effect_Stock = value
        End Set
    End Property

    ''' <summary>
    ''' Set from block_sales_no_stock on load; RefreshGrid runs the stock check only while it is
    ''' True.
    ''' </summary>
    Private _check_stock_before_sales As Boolean
    Public Property check_stock_before_sales As Boolean
        Get
            Return _check_stock_before_sales
        End Get
        Set(ByVal value As Boolean)
            _check_stock_before_sales = value
        End Set
    End Property

    ''' <summary>
    ''' Set from block_sale_less_tag_price on load; RefreshGrid runs the tag-price check only while
    ''' it is True.
    ''' </summary>
    Private _block_sale_less_tag_price As Boolean
    Public Property block_sale_less_tag_price As Boolean
        Get
            Return _block_sale_less_tag_price
        End Get

        Set(ByVal value As Boolean)
            _block_sale_less_tag_price = value
        End Set
    End Property

    Public Sub Load_payments()
        Try

            ' Both result sets are filled with the table name "payment", so the first (cash) lands
            ' in "payment" and the second (bank) in "payment1"; the list binds Tables(0).
            Dim sql_str As String = "select cash_ref as code ,cash_name as name,acc_ref,N'Cash' as acc_class,UNEDIFACT  from  acc_cash_master ;"
            sql_str = sql_str & "select bank_ref as code ,bank_name as name,acc_ref,isnull(acc_class,'Cheques') as acc_class,UNEDIFACT  from  acc_bank_master;"
            Dim cmd As New SqlCommand(sql_str, Connect)
            Dim ds_payment As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds_payment, "payment")
            ' A synthetic row with code and acc_ref "0" stands for the customer account (credit);
            ' Check_Input and Button10 test for this "0". AcceptChanges keeps it from being marked
            ' as an added row.
            Dim r = ds_payment.Tables(0).Rows.Add
            r("code") = "0"
            r("name") = "Customer Account حساب العميل"
            r("acc_ref") = "0"
            r("acc_class") = "Credit"
            ds_payment.AcceptChanges()
            cmb_payment.DataSource = ds_payment.Tables(0)
            cmb_payment.DisplayMember = "name"
            cmb_payment.ValueMember = "acc_ref"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub load_Sales_man()
    End Sub

    Public Sub Load_Currency()
        Dim cmd As SqlCommand
        Dim da As SqlDataAdapter
        Try
            ' Only active currencies are listed; rate is cast in SQL to the default currency's
            ' decimal places, e.g. with 3 places a rate of 2.65 comes back as 2.650.
            Dim qur As String = "select code,name,convert(decimal(18," & Code.Default_Currency_Decimal & "),rate)as rate,acc_ref,curr_digit from Curr_Master where isnull(active,0)=1 ;"
            cmd = New SqlCommand(qur, Connect)
            Dim dst As New DataSet
            da = New SqlDataAdapter(cmd)
            da.Fill(dst, "curr")
            cmb_currency.DataSource = dst.Tables("curr")
            cmb_currency.ValueMember = "code"
            cmb_currency.DisplayMember = "name"
            cmd.Dispose()
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Ignored before load. The rate box takes the selected currency's master rate, then
    ''' SetCurrency may replace it with the stored document rate; Currency_Rate is set only when the
    ''' final text parses. Any exception is swallowed.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles cmb_currency.SelectedValueChanged
        Try
            If Loaded = False Then Exit Sub
            Dim drv As DataRowView = TryCast(cmb_currency.SelectedItem, DataRowView)
            If drv Is Nothing Then Exit Sub
            If IsDBNull(drv.Item("rate")) Then Exit Sub
            txt_rate.Text = drv.Item("rate").ToString()
            SetCurrency()

            Dim curr_rate As Double
            If Double.TryParse(txt_rate.Text, curr_rate) Then
                usr_sales1.Currency_Rate = curr_rate
            End If
        Catch ex As Exception
        End Try
    End Sub

    Sub SetCurrency()
        If Loaded = False Then Exit Sub
        ' During binding, before ValueMember is set, SelectedValue is still a DataRowView, so
        ' nothing is done yet.
        If TryCast(cmb_currency.SelectedValue, DataRowView) IsNot Nothing Then Exit Sub
        If Not IsNothing(dst_doc) Then
            If Not IsNothing(dst_doc.Tables(0)) Then
                If dst_doc.Tables(0).Rows.Count > 0 Then
                    ' When the loaded document's currency (default currency when null) matches the
                    ' selection, its stored RATE is kept, so reopening an invoice does not take
                    ' today's master rate; a different currency takes the master rate.
                    If mycon.IsNull(dst_doc.Tables(0).Rows(0).Item("CURR"), Code.Default_Currency_Code) = cmb_currency.SelectedValue Then
                        txt_rate.Text = dst_doc.Tables(0).Rows(0).Item("RATE")
                        Exit Sub
                    Else
                        txt_rate.Text = cmb_currency.SelectedItem("rate")
                    End If
                    Exit Sub
                End If
            End If
        End If
        ' Reached only with no document header row; only this path also sets the grid's decimal
        ' places, from curr_digit or the default.
        txt_rate.Text = cmb_currency.SelectedItem("rate")
        usr_sales1.SetCurrency_Decimal(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Code.Default_Currency_Decimal))

    End Sub

    ''' <summary>
    ''' Resets the screen to a new document in the user's branch: no payment method, rate 1, today's
    ''' dates, default store and currency, and an empty grid for doc_type.
    ''' </summary>
    Public Sub CLEARALL()
        btn_change_payment_method.Enabled = False
        Current_Branch_Code = Branch_Code
        ' DBNull leaves no payment chosen, so Check_Input rejects the save until one is picked.
        cmb_payment.SelectedValue = DBNull.Value
        txt_doc_ref.Text = ""
        doc_trn = 0
        btn_terms.Text = "..."
        txt_cust_code.Text = ""
        txt_cust_name.Text = ""
        txt_cust_code.Tag = Nothing
        txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        txt_due_date.Text = Format(Now, GlobalDatedFromat)
        txt_other_ref.Text = ""
        txt_rate.Text = 1
        txt_rmarks.Text = ""
        cmb_users.SelectedValue = 0
        usr_sales1.cmb_store.ComboBox.SelectedValue = Default_Location_Code
        Button10.Enabled = True
        usr_sales1.doc_type = doc_type
        usr_sales1.Fill_Grid("", Nothing, True)
        cmb_currency.SelectedValue = Default_Currency_Code
    End Sub

    ''' <summary>
    ''' "O" and "P" print without asking when their parameter is "Yes"; otherwise Print_Msg asks and
    ''' only Yes prints. Any other status prints nothing.
    ''' </summary>
    Public Sub Print_Invoice(st As String)
        Using frm As New Print_Msg
        Dim auto_print_sales As String = mycon.IsNull(Code.get_system_parameter_value("auto_print_sales"), "No")
        Dim auto_print_open_sales_invoice As String = mycon.IsNull(Code.get_system_parameter_value("auto_print_open_sales_invoice"), "No")
        Select Case st
            Case "O" ' open or draft
                If auto_print_open_sales_invoice = "Yes" Then
                    PrintInvoice(True)
                Else
                    If frm.ShowDialog() = DialogResult.Yes Then
                        PrintInvoice()
                    End If
                End If
            Case "P" 'posted
                If auto_print_sales = "Yes" Then
                    PrintInvoice(True)
                Else
                    If frm.ShowDialog() = DialogResult.Yes Then
                        PrintInvoice()
                    End If
                End If
        End Select
        End Using
    End Sub

    Public Sub PrintInvoice(Optional ByVal AutoPrint As Boolean = False)
        Dim frm As New frmSalesInvoice_Report
        frm.AutoPrint = AutoPrint
        frm.txtDocRefFrom.Text = txt_doc_ref.Text
        frm.txtDocRefTo.Text = txt_doc_ref.Text
        ' Dates are left blank here, where Button15 fills them with the document date.
        frm.MaskedTextBox1.Text = ""
        frm.MaskedTextBox2.Text = ""
        frm.Usr_document_status1.chk_all.Checked = True
        frm.btnPrint_Click(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Checks in this order: payment chosen, no credit sale to the cash customer (CASH_CUS),
    ''' customer found, customer code not blank; a bad date is replaced by today without failing. It
    ''' then commits grid edits and checks expiry items.
    ''' </summary>
    Function Check_Input() As Boolean
        Try
            If (IsNothing(cmb_payment.SelectedValue)) Then
                MsgBox("Please,select payment method !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                Return False
            ElseIf (mycon.IsNull(cmb_payment.SelectedValue, "0") = "0" AndAlso txt_cust_code.Text = get_system_parameter_value("CASH_CUS")) Then
                MsgBox("can not continue credit invoice with cash customer !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                Return False
            ElseIf (IsDBNull(cmb_payment.SelectedValue)) Then
                MsgBox("Please,select payment method !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                Return False
            ElseIf (Get_Customer_Info(txt_cust_code.Text, False) = False) Then
                MsgBox("Please,select customer !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                txt_cust_code.Focus()
                Return False
            ElseIf (txt_cust_code.Text = "") Then
                MsgBox("Please,select customer !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                txt_cust_code.Focus()
                Return False
            ElseIf (IsDate(txt_doc_date.Text) = False) Then
                txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If
            ' Focus, an Enter keystroke, CommitEdit and EndEdit push a cell still being edited
            ' into the items table before the checks below read it.
            usr_sales1.DataGridView1.Focus()
            SendKeys.Send("{Enter}")
            usr_sales1.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.LeaveControl)
            usr_sales1.DataGridView1.EndEdit()
            usr_sales1.DataGridView1.Refresh()
            Dim x As DataRow()
            ' Each expiry item needs a valid expire_date, and a batch_ref too when force_batch_ref
            ' is set.
            x = usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")
            For Each row_expire As DataRow In x
                If (IsDate(row_expire("expire_date")) = False) Then
                    MsgBox("Please,enter expire date for expire items!", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                    Return False
                ElseIf (CBool(row_expire("force_batch_ref")) AndAlso mycon.IsNull(row_expire("batch_ref"), "") = "") Then
                    MsgBox("Please,enter batch ref for expire items!", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            ' After the message the Function ends without Return, which gives False.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function

    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim FRM As New Cus_List_Help
        FRM.Backoffice_mode = True
        FRM.BringToFront()
        If FRM.ShowDialog = DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(FRM.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(FRM.Selected_Customer.Cells("name").Value, "")
            ' The balance shown from the list is overwritten by the raw balance when
            ' Get_Customer_Info refills below.
            txt_customer_balance.Text = Code.Currency(CDec(mycon.IsNull(FRM.Selected_Customer.Cells("balance").Value, 0)), False)
        End If
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    Public Property Connect As SqlConnection
        Get
            ' Keeps cn_ while it is open and otherwise takes a new connection with a 60-second
            ' setting; every read of this property also clears all connection pools of the
            ' process.
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property

    ''' <summary>
    ''' Returns one row: doc_tran_ref, the highest tran_ref of the journals made from this invoice
    ''' (type IN), and receipt_acc_ref, the same for the receipt voucher (type RV). A subquery that
    ''' finds nothing gives DBNull, but the row is still returned.
    ''' </summary>
    Public Function get_doc_acc_info(ByVal doc_ref As String, ByVal receipt_voucher As String) As DataRow
        ' The document reference is required. A blank one returns Nothing without touching the database.
        If String.IsNullOrWhiteSpace(doc_ref) Then Return Nothing
        Try
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Return Nothing
                Using cmd As New SqlCommand("
SELECT
    (SELECT TOP (1) tran_ref
     FROM acc_tran_header WITH (NOLOCK)
     WHERE from_doc_ref=@doc_ref AND from_doc_type='IN'
     ORDER BY tran_ref DESC) AS doc_tran_ref,
    (SELECT TOP (1) tran_ref
     FROM acc_tran_header WITH (NOLOCK)
     WHERE from_doc_ref=@receipt_voucher AND from_doc_type='RV'
     ORDER BY tran_ref DESC) AS receipt_acc_ref;", conn)
                    cmd.CommandTimeout = 0
                    With cmd.Parameters
                        ' Both references are trimmed and sent as varchar(50); a Nothing receipt
                        ' voucher becomes "".
                        .Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc_ref.Trim()
                        .Add("@receipt_voucher", SqlDbType.VarChar, 50).Value = If(receipt_voucher, "").Trim()
                    End With
                    Using dt As New DataTable
                        Using rdr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                            dt.Load(rdr)
                        End Using
                        If dt.Rows.Count > 0 Then Return dt.Rows(0)
                    End Using
                End Using
            End Using
            Return Nothing
        Catch ex As Exception
            MsgBox("get_doc_acc_info failed: " & ex.Message, doc_ref, receipt_voucher, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    Public Function Get_Used_Other_Ref(other_ref As String) As String
        Try
            Dim msg As New StringBuilder()
            ' With an empty reference no query runs and only the heading text is returned; the
            ' heading is returned even when no invoice matches.
            If mycon.IsNull(other_ref, "") <> "" Then
                Dim Sql_Str As String = "select doc_ref,doc_date,cust_ref from so_in_header where cust_ref=@cust_ref"
                Dim Sql_cmd As New SqlCommand(Sql_Str, Connect)
                Sql_cmd.Parameters.AddWithValue("@cust_ref", other_ref)
                Dim ds As New DataTable
                ds.Load(Sql_cmd.ExecuteReader)
                For Each r As DataRow In ds.Rows
                    msg.AppendLine("Doc Ref. " & r("doc_ref") & " Date :" & r("doc_date"))
                Next
            End If
            Return "This ref used in listed document before " & vbNewLine & msg.ToString
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Runs the stock check and the tag-price check on the grid's items, each only when its flag is
    ''' on; True means the items pass.
    ''' </summary>
    Public Function RefreshGrid(cmd As SqlCommand) As Boolean
        Try
            Dim sqlQuery As String = Nothing
            If IsNothing(cmd) Then cmd = New SqlCommand(sqlQuery, Connect)
            If check_stock_before_sales Then
                ' Distinct item codes, with qty summed in base units (qty × factor). Example: 2
                ' boxes of factor 12 plus 5 pieces of factor 1 give 29.
                Dim dtItems As DataTable = usr_sales1.dst_doc.Tables("items").DefaultView.ToTable(True, "item_code")
                dtItems.Columns.Add("qty", GetType(Double))
                dtItems.Columns.Add("item_name", GetType(String))
                Dim itemCodes As String = Nothing
                cmd.Parameters.Clear()
                For Each row As DataRow In dtItems.Rows
                    Dim itemRows As DataRow() = usr_sales1.dst_doc.Tables("items").Select("item_code='" & row("item_code").ToString().Replace("'", "''") & "'")
                    For Each itemRow In itemRows
                        row("qty") = IsNull(row("qty"), 0) + (IsNull(itemRow("qty"), 0) * IsNull(itemRow("factor"), 1))
                        row("item_name") = IsNull(itemRow("Name"), 0)
                    Next
                    ' Names follow the parameter count, giving @item_code0, @item_code1 and so on;
                    ' with no items the list becomes IN ('').
                    Dim codeParam As String = "@item_code" & cmd.Parameters.Count
                    cmd.Parameters.AddWithValue(codeParam, row("item_code").ToString())
                    If IsNothing(itemCodes) Then itemCodes = codeParam Else itemCodes = itemCodes & "," & codeParam
                Next
                sqlQuery = "select item_code,qty from sc_qty  where item_code in (" & If(itemCodes, "''") & ") and locn=@locn"
                cmd.Parameters.AddWithValue("@locn", usr_sales1.cmb_store.ComboBox.SelectedValue.ToString())
                cmd.CommandText = sqlQuery
                Dim dtSCQty As New DataTable
                dtSCQty.Load(cmd.ExecuteReader())
                'Check Quantites
                For Each rowItem As DataRow In usr_sales1.dst_doc.Tables("items").Select("", "TRN asc")
                    If IsNull(rowItem("unit"), "").ToString() = "" Then Continue For
                    Dim rowSCQTY As DataRow() = dtSCQty.Select("item_code='" & rowItem("item_code").ToString().Replace("'", "''") & "'")
                    If rowSCQTY.Length > 0 Then
                        ' Available quantity is in the row's own unit: stock ÷ factor − qty. The
                        ' remaining stock is then written back in base units, so later rows of the
                        ' same item, taken in TRN order, see only what is left. Example: 30 pieces
                        ' in stock and a row of 2 boxes (factor 12) give 30/12 − 2 = 0.5, leaving
                        ' 6; a next row of 5 pieces gives 6 − 5 = 1.
                        rowItem("AvailableQty") = (IsNull(rowSCQTY(0)("qty"), 0) / IsNull(rowItem("factor"), 1)) - IsNull(rowItem("qty"), 0)
                        rowSCQTY(0)("qty") = rowItem("AvailableQty") * IsNull(rowItem("factor"), 1)
                    Else
                        ' No stock row at this location gives −(qty × factor), e.g. −24 for 2
                        ' boxes of 12, so the row fails.
                        rowItem("AvailableQty") = -1 * (IsNull(rowItem("qty"), 0) * IsNull(rowItem("factor"), 1))
                    End If
                Next
                usr_sales1.DataGridView1.Columns("AvailableQty").Visible = True
                usr_sales1.DataGridView1.Columns("AvailableQty").ReadOnly = True
                usr_sales1.DataGridView1.Columns("AvailableQty").DefaultCellStyle.BackColor = Color.LightGray
                ' Shows the column just before qty.
                usr_sales1.DataGridView1.Columns("AvailableQty").DisplayIndex = usr_sales1.DataGridView1.Columns("qty").DisplayIndex() - 1
                ' Any row with negative availability fails the check.
                If usr_sales1.dst_doc.Tables("items").Select("AvailableQty<0", "TRN asc").Length > 0 Then
                    MsgBox("sorry,you do not have stock for some items !", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                    usr_sales1.DataGridView1.Refresh()
                    Return False
                End If
            End If
            If block_sale_less_tag_price = True Then
                Dim sqlValues As String = Nothing
                ' A table variable collects each barcoded line with its unit price in the
                ' document's currency terms and a tag price from so_sales_detail (the TOP (1) row
                ' for that barcode).
                sqlQuery = "DECLARE @items TABLE (name NVARCHAR(MAX) NOT NULL, barcode VARCHAR(50) NOT NULL, price DEC(18,3) ,tag_price DEC(18,3) ,TRN int );"
                If usr_sales1.dst_doc.Tables("items").Columns.Contains("TagPrice") = False Then usr_sales1.dst_doc.Tables("items").Columns.Add("TagPrice", GetType(Boolean))
                cmd.Parameters.Clear()
                For Each row As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                    If row("barcode").ToString.Length > 0 Then
                        row("TagPrice") = False
                        ' Unit price = net_price ÷ qty ÷ Currency_Rate; e.g. net 9.000, qty 3,
                        ' rate 1 gives 3.000.
                        Dim subbPrice As Double = IsNull(row("net_price"), 0) / IsNull(row("qty"), 1) / usr_sales1.Currency_Rate
                        ' Each row adds four parameters, so the first row uses suffix 0 and the
                        ' second suffix 4 (@name4, @barcode4, @price4, @trn4); names never
                        ' collide.
                        Dim n As String = CStr(cmd.Parameters.Count)
                        sqlQuery = sqlQuery & "insert into @items (name,barcode,price,tag_price,TRN) values  " & _
                                            "(@name" & n & ",@barcode" & n & ",@price" & n & "," & _
                                                "(select top(1) tag_price from so_sales_detail where barcode=@barcode" & n & "),@trn" & n & ");"
                        cmd.Parameters.AddWithValue("@name" & n, row("name").ToString())
                        cmd.Parameters.AddWithValue("@barcode" & n, row("barcode").ToString())
                        cmd.Parameters.AddWithValue("@price" & n, subbPrice)
                        cmd.Parameters.AddWithValue("@trn" & n, row("TRN"))
                    End If
                Next
                ' Returns the lines priced below a positive tag price; a missing tag price counts
                ' as 0 and never fails.
                sqlQuery = sqlQuery & "select * from @items where isnull(tag_price,0) > 0 and price < tag_price  ;"
                cmd.CommandText = sqlQuery
                Dim dtDiffPrice As New DataTable
                dtDiffPrice.Load(cmd.ExecuteReader())
                For Each row As DataRow In dtDiffPrice.Rows
                    ' Flags the grid row with the same TRN.
                    Dim SubbRow As DataRow() = usr_sales1.dst_doc.Tables("items").Select("trn=" & row("trn").ToString())
                    SubbRow(0)("TagPrice") = True
                Next
                usr_sales1.DataGridView1.Columns("TagPrice").Visible = False
                If dtDiffPrice.Rows.Count > 0 Then
                    MsgBox("Sorry,you do not sell less than tag price !", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                    usr_sales1.DataGridView1.Refresh()
                    ' A document transaction left open on the shared doc_Transactions is rolled
                    ' back and disposed when the check fails.
                    If Not IsNothing(doc_Transactions) Then
                        doc_Transactions.Rollback()
                        doc_Transactions.Dispose()

                    End If
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the code exists. The customer row goes into txt_cust_code.Tag and the
    ''' addresses rebind cmb_address; refill also writes the name, mobile, address, balance and
    ''' price list to the screen. A missing code, no connection or an error returns False.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, Optional refill As Boolean = False) As Boolean
        Try
            ' Reset address and customer tag
            cmb_address.DataSource = Nothing
            txt_cust_code.Tag = Nothing

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return False

                ' full_address2 joins name, city, block, road and building in upper case; a
                ' numeric city is replaced by its English name from sysCityMaster. Example: name
                ' Home, city 12, block 3, road 5, building 7 gives "HOME <city 12's name> - BLOCK
                ' 3 - ROAD 5 - BUILDING 7".
                Dim sql As String =
                "SELECT c.*,
        (SELECT balance FROM acc_master WITH (NOLOCK)
         WHERE acc_master.acc_ref = c.acc_ref) AS balance
 FROM cust_master c WITH (NOLOCK)
 WHERE c.code = @code;

 SELECT a.*,
        UPPER(
            ISNULL(a.address_name,'') + ' ' +
            CASE 
              WHEN ISNUMERIC(a.city) = 1 THEN 
                 (SELECT cityEnName FROM sysCityMaster WHERE cityID = CAST(a.city AS INT))
              ELSE ISNULL(a.city,'')
            END +
            ' - Block ' + ISNULL(a.block,'') +
            ' - Road ' + ISNULL(a.road,'') +
            ' - Building ' + ISNULL(a.building,'')
        ) AS full_address2
 FROM cust_address_master a WITH (NOLOCK)
 WHERE a.cust_code = @code AND a.address_code IS NOT NULL;"

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = codee

                    Dim ds As New DataSet()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using

                    ' Returns False with the address list already cleared and Tag reset, so a
                    ' stale customer row is never kept.
                    If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return False

                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    txt_cust_code.Tag = dr

                    ' Refill customer info if needed
                    If refill Then
                        txt_mobile.Text = mycon.IsNull(dr("mobile"), "")
                        txt_cust_name.Text = mycon.IsNull(dr("name"), "")
                        txt_address.Text = mycon.IsNull(dr("address"), "")
                        txt_customer_balance.Text = mycon.IsNull(dr("balance"), 0)
                        ' The price list comes from the customer, or the default price list when
                        ' the customer has none.
                        usr_sales1.cmb_price_list.ComboBox.SelectedValue =
                        mycon.IsNull(dr("price_list"), Code.Default_Price_List_code)
                    End If

                    ' Load addresses
                    If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                        Dim addressList As New List(Of LanriDex.CustomerMaster.CustomerAddress)

                        For Each addrRow As DataRow In ds.Tables(1).Rows
                            Dim addr As New LanriDex.CustomerMaster.CustomerAddress() With {
                            .CustomerCode = codee,
                            .AddressCode = mycon.IsNull(addrRow("address_code"), ""),
                            .AddressName = mycon.IsNull(addrRow("address_name"), ""),
                            .City = mycon.IsNull(addrRow("city"), ""),
                            .Block = mycon.IsNull(addrRow("block"), ""),
                            .Road = mycon.IsNull(addrRow("road"), ""),
                            .Building = mycon.IsNull(addrRow("building"), ""),
                            .Flat = mycon.IsNull(addrRow("flat"), ""),
                            .Floor = mycon.IsNull(addrRow("floor"), ""),
                            .Note = mycon.IsNull(addrRow("note"), ""),
                            .CountryCode = mycon.IsNull(addrRow("CountryCode"), ""),
                            .FullAddress = mycon.IsNull(addrRow("full_address2"), ""),
                            .GoogleMapAddress = mycon.IsNull(addrRow("google_map_address"), "")
                        }
                            addressList.Add(addr)
                        Next

                        cmb_address.DataSource = addressList
                        cmb_address.DisplayMember = "FullAddress"
                        cmb_address.ValueMember = "AddressCode"

                        ' Reselects a preset address; when nothing is preset, the list's default
                        ' selection stays.
                        If selectedAddressCode IsNot Nothing Then
                            cmb_address.SelectedValue = selectedAddressCode
                        End If
                    End If

                    Return True
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Get_Customer_Info failed: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function
End Class
