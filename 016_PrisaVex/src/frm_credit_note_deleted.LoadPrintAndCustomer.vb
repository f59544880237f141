' Backs a credit note form: it loads lookup lists (payment methods, customers and their
' addresses), checks customer references, runs the save-and-post flow and starts printing. On
' load, system parameters are read into form properties, and then the payment, currency, document
' and salesman lists are filled. When the customer code changes, the header fields are reset and
' refilled from the database. The save button asks for a posting status, can check the customer's
' credit limit, saves, prints, and then reloads the saved document. Most queries share the Connect
' property, while some open their own connection from Code.GetConnection.
Imports System.Data.SqlClient
Imports System.Text

Partial Public Class frm_credit_note_deleted
    Inherits MyFrmStyle

    ''' <summary>
    ''' Returns True only when another header in so_in_header (any doc_ref other than the one on
    ''' screen) already has this cust_ref. A null or empty reference returns False without a query.
    ''' On an exception the message is shown and execution falls out of the function, so the caller
    ''' gets the default False.
    ''' </summary>
    Public Function Valid_Other_Ref(other_ref As String) As Boolean
        Try
            If mycon.IsNull(other_ref, "") <> "" Then
                Dim Sql_Str As String = "select cust_ref from so_in_header where cust_ref=@cust_ref and doc_ref <> @doc_ref"
                Dim Sql_cmd As New SqlCommand(Sql_Str, Connect)
                Sql_cmd.Parameters.AddWithValue("@cust_ref", other_ref)
                ' A null text is sent as an empty string, so a new, unsaved document is compared
                ' against every header.
                Sql_cmd.Parameters.AddWithValue("@doc_ref", If(txt_doc_ref.Text, ""))
                Dim ds As New DataTable
                ds.Load(Sql_cmd.ExecuteReader)
                If ds.Rows.Count > 0 Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Builds a warning text that lists every so_in_header row with this cust_ref, one line per
    ''' row, for example "Doc Ref. 1005 Date :...". It is meant to follow a True result from
    ''' Valid_Other_Ref. On an exception it returns Nothing.
    ''' </summary>
    Public Function Get_Used_Other_Ref(other_ref As String) As String
        Try
            Dim msg As New StringBuilder()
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
            ' The heading is returned even when the reference is empty or no rows match, so the
            ' list below it can be blank.
            Return "This ref used in listed document before " & vbNewLine & msg.ToString
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Holds the raw "Yes"/"No" value of the sales_invoice_minus_Stock parameter, which is set
    ''' during form load.
    ''' </summary>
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
    ''' Fills cmb_payment from two queries, cash accounts and then bank accounts. The combo shows
    ''' name and returns acc_ref as its value.
    ''' </summary>
    Public Sub Load_payments()
        Try

            ' Both SELECTs use the same column aliases, so Fill with one table name merges the two
            ' result sets into a single table in the DataSet.
            Dim sql_str As String = "select cash_ref as code ,cash_name as name,acc_ref,N'Cash' as acc_class,UNEDIFACT  from  acc_cash_master ;"
            ' A bank with no acc_class falls back to 'Cheques'. Cash rows are hard-set to 'Cash'.
            sql_str = sql_str & "select bank_ref as code ,bank_name as name,acc_ref,isnull(acc_class,'Cheques') as acc_class,UNEDIFACT  from  acc_bank_master;"
            Dim cmd As New SqlCommand(sql_str, Connect)
            Dim ds_payment As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds_payment, "payment")
            ' Appends a synthetic customer-account row whose acc_ref is "0". Button10_Click treats
            ' the selected value "0" as a credit sale and runs the credit-limit check for it.
            Dim r = ds_payment.Tables(0).Rows.Add
            r("code") = "0"
            r("name") = "Customer Account حساب العميل"
            r("acc_ref") = "0"
            r("acc_class") = "Credit"
            ' AcceptChanges marks the added row as unchanged, so the table does not report it as a
            ' pending insert.
            ds_payment.AcceptChanges()
            cmb_payment.DataSource = ds_payment.Tables(0)
            cmb_payment.DisplayMember = "name"
            cmb_payment.ValueMember = "acc_ref"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Set to True only at the end of SALES_INVOICE_Load. The customer-code handlers check it so
    ''' they do nothing while the form is still initializing.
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
    Private _check_stock_before_sales As Boolean
    Public Property check_stock_before_sales As Boolean
        Get
            Return _check_stock_before_sales
        End Get
        Set(ByVal value As Boolean)
            _check_stock_before_sales = value
        End Set
    End Property

    Private _block_sale_less_tag_price As Boolean
    Public Property block_sale_less_tag_price As Boolean
        Get
            Return _block_sale_less_tag_price
        End Get

        Set(ByVal value As Boolean)
            _block_sale_less_tag_price = value
        End Set
    End Property

    ''' <summary>
    ''' Reads system parameters before any data is loaded. Load_payments and Load_Currency run
    ''' before load_document(""), so the combos already have data sources when an empty document is
    ''' bound.
    ''' </summary>
    Private Sub SALES_INVOICE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim block_sales_no_stock As String = mycon.IsNull(Code.get_system_parameter_value("block_sales_no_stock"), "No")
        ' The flag is passed to usr_sales1 only when the parameter is "Yes". Otherwise both stay
        ' at their default of False.
        If block_sales_no_stock = "Yes" Then
            check_stock_before_sales = True
            usr_sales1.check_stock_before_sales = check_stock_before_sales
        End If
        If mycon.IsNull(Code.get_system_parameter_value("block_sale_less_tag_price"), "No") = "Yes" Then
            block_sale_less_tag_price = True
        End If
        ' When the parameter is missing, the fallback is 6.
        Change_Payment_Method_Time = mycon.IsNull(Code.get_system_parameter_value("allow_change_invoice_payment_method_time"), 6)
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        Load_payments()
        Load_Currency()
        load_document("")
        usr_sales1.Init_Information()
        load_Sales_man()
        Effect_Stock = mycon.IsNull(Code.get_system_parameter_value("sales_invoice_minus_Stock"), "No")
        ' The receipt-voucher link is enabled only if the pages table contains page id 260 or 398.
        If dst_pages.Tables("pages").Select("page_id in ('260','398')").Length > 0 Then
            lbl_receipt_voucher.Enabled = True
        Else
            lbl_receipt_voucher.Enabled = False
        End If
        ' Set last, so that TextChanged and Validated events raised while the controls are filled
        ' are ignored.
        Loaded = True
    End Sub

    ''' <summary>
    ''' Clears the form for a new credit note. If any row in the line grid is still flagged isnew,
    ''' the user must first confirm that the changes will be dropped.
    ''' </summary>
    Friend Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        If usr_sales1.dst_doc.Tables(0).Select("isnew=TRUE", "").Length > 0 Then
            If Code.MsgBox("you already have changes , are you sure want to clear !", "", MsgBoxStyle.YesNo, MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        ' CLEARALL already resets the dates and currency. They are set again here before
        ' load_document("") reloads an empty document.
        CLEARALL()
        Button10.Enabled = True
        Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        cmb_currency.SelectedValue = Default_Currency_Code
        load_document("")
    End Sub
    ''' <summary>
    ''' Opens the credit-note report for the current document only, using the same doc_ref as the
    ''' from and to range and the document's date as both date bounds.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim frm As New frm_creditNote_reports
        frm.txtDocRefFrom.Text = txt_doc_ref.Text
        frm.txtDocRefTo.Text = txt_doc_ref.Text
        ' CDate throws if the date box does not hold a parseable date. No exception is caught
        ' here.
        frm.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        frm.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        frm.Usr_document_status1.chk_all.Checked = True
        ' Printing starts only when a document reference exists. Otherwise the report form is
        ' created and set up but not shown.
        If txt_doc_ref.Text <> "" Then

            frm.btnPrint_Click(Me, New EventArgs)

        End If
    End Sub
    ''' <summary>
    ''' Returns the customer's ledger total, the sum of base_amt from nl_act_tran rows of type
    ''' 'CUS'. isnull turns a customer with no transactions into 0 rather than DBNull.
    ''' </summary>
    Public Function Get_Total_Amt(ByVal Cust_code As String) As Decimal
        Dim conn As New SqlConnection
        conn = Code.GetConnection(60)
        Dim Sql_Str As String = "Select isnull(sum (base_amt),0) from nl_act_tran where act_type='CUS' and act_code=@code"
        ' The Using blocks dispose the reader and the private connection, even when the Return
        ' happens inside them.
        Using conn
            Dim sqlcmd As New SqlCommand(Sql_Str, conn)
            sqlcmd.Parameters.AddWithValue("@code", If(Cust_code, ""))
            Dim dr As SqlDataReader
            dr = sqlcmd.ExecuteReader()
            Using dr
                If dr.HasRows Then
                    dr.Read()
                    Return dr(0)
                Else
                    Return 0
                End If
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the crlimit from Cust_master, or 0 when the limit is null. An unknown code gives no
    ''' rows and also returns 0.
    ''' </summary>
    Public Function Get_Cus_limit(ByVal Cust_code As String) As Decimal

        Dim conn As New SqlConnection
        conn = Code.GetConnection(60)
        Dim Sql_Str As String = "Select isnull(crlimit,0)  from Cust_master where code =@code"
        Using conn
            Dim sqlcmd As New SqlCommand(Sql_Str, conn)
            sqlcmd.Parameters.AddWithValue("@code", If(Cust_code, ""))
            Dim dr As SqlDataReader
            dr = sqlcmd.ExecuteReader()
            Using dr
                If dr.HasRows Then
                    dr.Read()
                    Return dr(0)
                Else
                    Return 0
                End If
            End Using
        End Using

    End Function
    ''' <summary>
    ''' Decides how to print after a save, based on the status from the Post dialog. "O" (open) and
    ''' "P" (posted) each have their own auto-print parameter. When auto-print is "Yes", the report
    ''' prints directly. Otherwise the Print_Msg dialog asks first. Any other status prints nothing.
    ''' </summary>
    Public Sub Print_Invoice(st As String)
        Dim frm As New Print_Msg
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
    End Sub
    ''' <summary>
    ''' Prints the current document through frm_creditNote_reports. The date fields are left empty,
    ''' so only the doc_ref range limits the report. AutoPrint is forwarded to the report form.
    ''' </summary>
    Public Sub PrintInvoice(Optional ByVal AutoPrint As Boolean = False)
        Dim frm As New frm_creditNote_reports
        frm.AutoPrint = AutoPrint
        frm.txtDocRefFrom.Text = txt_doc_ref.Text
        frm.txtDocRefTo.Text = txt_doc_ref.Text
        frm.MaskedTextBox1.Text = ""
        frm.MaskedTextBox2.Text = ""
        frm.Usr_document_status1.chk_all.Checked = True
        frm.btnPrint_Click(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Save flow. A source invoice (txt_lpo) is required, then Check_Input must pass, then the Post
    ''' dialog supplies the status. After that comes the credit check, then saving, printing,
    ''' reloading and updating balances.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' The selected address is captured now and restored at the end, because the reload after
        ' saving rebinds cmb_address.
        Dim currentAddress As String = cmb_address.SelectedValue
        If String.IsNullOrWhiteSpace(txt_lpo.Text) Then
            Code.MsgBox("Please, choose an invoice!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            btn_find_invoice_Click(sender, [EventArgs].Empty)
            Exit Sub
        End If
        ' Any exception from setting the currency is swallowed, so a bad default currency does not
        ' stop the save.
        Try
            If IsNothing(cmb_currency.SelectedValue) Then cmb_currency.SelectedValue = Default_Currency_Code
        Catch
        End Try
        If Not Check_Input() Then Return
        Dim Post_Status As String = ""
        Using frm As New Post(doc_type)
            If frm.ShowDialog <> DialogResult.OK Then Exit Sub
            Post_Status = frm.status
        End Using

        ' Payment value "0" is the customer-account row added in Load_payments. Only credit sales
        ' are checked against the limit.
        If cmb_payment.SelectedValue.ToString = "0" Then
            Try
                Dim cusData As DataRow = Code.Get_Customer_Info(txt_cust_code.Text)
                Dim isOverLimitBlocked As Boolean = mycon.IsNull(cusData("limitation_block"), False)
                ' Customers without limitation_block skip the limit check through Exit Try and go
                ' straight on to saving.
                If Not isOverLimitBlocked Then Exit Try
                Dim creditLimit As Double = mycon.IsNull(cusData("crlimit"), 0)
                Dim balance As Double = mycon.IsNull(cusData("balance"), 0)
                ' Projected balance is the stored balance plus this document's net amount. For
                ' example, balance 800 plus net 300 gives 1100, which with crlimit 1000 blocks a
                ' posted save. An open ("O") save with the same numbers continues.
                Dim Netamt As Double = balance + Convert.ToDouble(CDec(mycon.IsNull(usr_sales1.txt_net_amt.Text, 0)))
                If Post_Status = "P" Then
                    If Netamt > creditLimit Then
                        Code.MsgBox("Credit customer over limit, cannot continue saving invoice.", Nothing, Nothing, MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' Any failure while reading the customer data cancels the save instead of skipping
                ' the check.
                Code.MsgBox("Customer credit validation failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Exit Sub
            End Try
        End If
        Try
            ' Printing, reloading and the balance refresh happen only when Save_Document reports
            ' success. The reload by txt_doc_ref relies on Save_Document having filled in the
            ' reference.
            If Save_Document(Post_Status) Then
                Print_Invoice(Post_Status)
                load_document(txt_doc_ref.Text)
                Code.update_all_customer_balance()
            End If
        Catch ex As Exception
            Code.MsgBox("Error saving document: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
        End Try
        cmb_address.SelectedValue = currentAddress
    End Sub

    ''' <summary>
    ''' Looks up the customer name by trimmed code. On success it stores the name in the shared
    ''' Code.supp_name and returns True, and txt_cust_code_Validated reads that field right away.
    ''' Blank input, no connection, no match, a null name or an error all return False.
    ''' </summary>
    Public Function checkcus(Ent_Val As String) As Boolean
        Dim Tag As String = "checkcus"

        Try
            If String.IsNullOrWhiteSpace(Ent_Val) Then Return False

            Using cn = Code.GetConnection(60)
                If cn Is Nothing Then Return False

                Dim sql As String = "SELECT TOP 1 name FROM cust_master WHERE code=@code"
                Using cmd As New SqlCommand(sql, cn)
                    ' A timeout of 0 lets the query wait without limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = Ent_Val.Trim

                    Dim o = cmd.ExecuteScalar()
                    If o Is Nothing OrElse o Is DBNull.Value Then Return False

                    Code.supp_name = Convert.ToString(o)
                    Return True
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox(Tag & " " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' After focus leaves the code box, rejects unknown customers by clearing the code and name and
    ''' returning focus to the box. Valid codes get the name and the full customer details loaded.
    ''' </summary>
    Private Sub txt_cust_code_Validated(sender As Object, e As EventArgs) Handles txt_cust_code.Validated
        Dim Tag As String = "txt_cust_code_Validated"

        Try
            If Not Loaded Then Exit Sub

            Dim custCode = txt_cust_code.Text.Trim
            If custCode = "" Then Exit Sub

            If Not checkcus(custCode) Then
                Code.MsgBox("Wrong Customer Number", Nothing, Nothing, MsgBoxStyle.Critical)
                txt_cust_code.Clear()
                txt_cust_code.Focus()
                txt_cust_name.Clear()
                Exit Sub
            End If

            ' Reads the name that checkcus stored just before. The order of these two calls
            ' matters.
            txt_cust_name.Text = Code.supp_name
            Get_Customer_Info(custCode, True)

        Catch ex As Exception
            Code.MsgBox(Tag & " " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the customer row (with its account balance taken from acc_master) and its addresses in
    ''' one round trip. The address list is bound to cmb_address, and the customer row is stored in
    ''' txt_cust_code.Tag. Returns True only when the customer exists. With refill set, the header
    ''' fields are also filled. Only SqlException is caught, and after it the function returns the
    ''' default False.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean
        Try
            ' The address combo, balance, VAT number and Tag are cleared first, so an unknown code
            ' leaves them empty.
            cmb_address.DataSource = Nothing
            txt_customer_balance.Text = 0
            txt_vat_no.Text = ""
            txt_cust_code.Tag = Nothing
            Dim conn As SqlConnection = Code.GetConnection(60)
            Dim sql_str As String = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master " & _
                " where code=@code;"
            ' Builds a display address in upper case. For example, name "Main", city "North",
            ' block "12", road "5", building "3" gives "MAIN NORTH - BLOCK 12 - ROAD 5 - BUILDING
            ' 3". Null parts become empty text, but their labels stay.
            sql_str = sql_str & "select *,upper(isnull(address_name,'') + ' ' + isnull(city,'') + ' - Block ' + isnull(block,'') + ' - Road ' + isnull(road,'') + ' - Building ' +  isnull(building,'')) as full_address2 from cust_address_master where cust_code=@code AND address_code is not null;"
            Dim cmd As New SqlCommand(sql_str, conn)
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            Dim ds_cust_info As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            Using conn
                ' The second result set is added as a table named "info1", so Tables(0) holds the
                ' customer and Tables(1) holds the addresses.
                da.Fill(ds_cust_info, "info")
            End Using
            If ds_cust_info.Tables.Count > 0 Then
                If ds_cust_info.Tables(1).Rows.Count > 0 Then 'address
                    cmb_address.DataSource = ds_cust_info.Tables(1)
                    cmb_address.DisplayMember = "full_address2"
                    cmb_address.ValueMember = "address_code"
                End If
                If ds_cust_info.Tables(0).Rows.Count > 0 Then
                    Dim cust As DataRow = ds_cust_info.Tables(0).Rows(0)
                    txt_cust_code.Tag = cust
                    If refill Then
                        txt_address.Text = mycon.IsNull(cust("address"), "")
                        txt_mobile.Text = mycon.IsNull(cust("mobile"), "")
                        txt_cust_name.Text = mycon.IsNull(cust("name"), "")
                        ' The customer's price list goes to the line grid, falling back to the
                        ' system default when it is null.
                        usr_sales1.Default_Price_List_code = mycon.IsNull(cust("price_list"), Code.Default_Price_List_code)
                        If Not IsNothing(dst_doc) Then
                            If dst_doc.Tables(0).Rows.Count > 0 Then
                                ' Currency precedence: the loaded document's curr, then the
                                ' customer's curr, then the default currency. The rate comes from
                                ' the document only and falls back to 1.
                                cmb_currency.SelectedValue = mycon.IsNull(dst_doc.Tables(0).Rows(0)("curr"), mycon.IsNull(cust("curr"), Code.Default_Currency_Code))
                                txt_rate.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("rate"), 1)
                            Else 'no rows in doc
                                cmb_currency.SelectedValue = mycon.IsNull(cust("curr"), Code.Default_Currency_Code)
                            End If
                        Else
                            cmb_currency.SelectedValue = mycon.IsNull(cust("curr"), Code.Default_Currency_Code)
                        End If
                        txt_customer_balance.Text = mycon.IsNull(cust("balance"), "")
                        txt_vat_no.Text = mycon.IsNull(cust("vat_ref"), "")
                    End If
                    Return True
                End If
            End If
            Return False
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Runs on every change to the code text once the form is loaded. It clears the dependent
    ''' fields and queries the customer again, so each keystroke causes one lookup. Edit-customer is
    ''' enabled only while a code is present.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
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
    ''' <summary>
    ''' Opens the customer lookup. When a customer is picked, its code, name and formatted balance
    ''' are copied in. Setting the code also fires TextChanged. The details are reloaded even if the
    ''' dialog is cancelled.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim FRM As New Cus_List_Help
        FRM.Backoffice_mode = True
        FRM.BringToFront()
        If FRM.ShowDialog = DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(FRM.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(FRM.Selected_Customer.Cells("name").Value, "")
            txt_customer_balance.Text = Code.Currency(CDec(mycon.IsNull(FRM.Selected_Customer.Cells("balance").Value, 0)), False)
        End If
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub
    ''' <summary>
    ''' Pressing Space in the code box opens the same lookup, but copies the cell values without the
    ''' null checks that the double-click path uses.
    ''' </summary>
    Private Sub TextBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_cust_code.KeyDown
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
    ''' <summary>
    ''' Resets the header to a blank state and gives the grid an empty document. Clearing
    ''' txt_cust_code fires TextChanged, which, once Loaded, also clears the customer fields and
    ''' calls Get_Customer_Info with an empty code.
    ''' </summary>
    Public Sub CLEARALL()
        btn_change_payment_method.Enabled = False
        Current_Branch_Code = Branch_Code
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
        ' The grid receives doc_type before Fill_Grid is called, so the empty grid is built for
        ' this document type.
        usr_sales1.doc_type = doc_type
        usr_sales1.Fill_Grid("", Nothing, True)
        cmb_currency.SelectedValue = Default_Currency_Code
    End Sub
    ''' <summary>
    ''' Returns the shared connection. A new one is fetched from Code.GetConnection when none is
    ''' held or it is not open. ClearAllPools runs on every read, so pooled connections are
    ''' discarded each time this property is used.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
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
    ''' Returns an empty string both when the other-reference box is blank and when it is filled.
    ''' </summary>
    Public Function CheckUsedotherref() As String
        Try
            If txt_other_ref.Text <> "" Then
                Dim Sql_Str As String = "select doc_ref from SO_IN_HEADER where other_ref =@other_ref"
                Dim Sql_cmd As New SqlCommand(Sql_Str, Connect)
                Sql_cmd.Parameters.AddWithValue("@other_ref", txt_other_ref.Text)
            End If
            Return ""
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try

    End Function

End Class
