' Drives the optical sales invoice form from customer lookup through saving, printing and stock
' follow-up. Changing or validating the customer code pulls contact details, currency and account
' balance from the customer master and fills the header fields. The save button runs a fixed
' sequence: input check, posting choice, payment capture for posted invoices, save, optional print
' and document reload. When the stock setting is "Yes", a posted invoice is then copied into a
' delivery note, and customer balances are refreshed afterward. Other helpers check whether a
' customer reference is already in use and read a customer's ledger total or credit limit.
Imports PrisaVex.Code
Imports System.Data.SqlClient
Imports GreenTechConnections.Connections
Imports GreenTechTaxManager
Imports System.Text
Imports GreenTechPrint

Partial Public Class sales_invoice_optical
    Inherits PrisaVex.MyFrmStyle

    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True when a different invoice header (doc_ref other than the one on screen) already
    ''' carries this customer reference; a blank reference always yields False.
    ''' </summary>
    Function Valid_Other_Ref(other_ref As String) As Boolean
        Try

            If mycon.IsNull(other_ref, "") <> "" Then
                Dim sql As String = ""
                sql = "select cust_ref from so_in_header where cust_ref=@other_ref and doc_ref <> @doc_ref"
                Dim cmd As New SqlCommand(sql, Connect)
                cmd.Parameters.AddWithValue("@other_ref", other_ref)
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader)
                If dt.Rows.Count > 0 Then
                    Valid_Other_Ref = True
                    Exit Function
                End If
            End If
            Valid_Other_Ref = False
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Unlike Valid_Other_Ref, the current document is not excluded, so it appears in the list if
    ''' it already uses the reference. The heading text is returned even when no rows match.
    ''' </summary>
    Function Get_Used_Other_Ref(other_ref As String) As String
        Try
            Dim res As New StringBuilder
            If mycon.IsNull(other_ref, "") <> "" Then
                Dim sql As String = ""
                sql = "select doc_ref,doc_date,cust_ref from so_in_header where cust_ref=@other_ref"
                Dim cmd As New SqlCommand(sql, Connect)
                cmd.Parameters.AddWithValue("@other_ref", other_ref)
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader)
                For Each Row As DataRow In dt.Rows
                    res.AppendLine("Doc Ref. " & Row("doc_ref") & " Date :" & Row("doc_date"))
                Next
            End If
            Return "This ref used in listed document before " & vbNewLine & res.ToString
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function


    ''' <summary>
    ''' Effect_Stock falls back to "No" when the system parameter is null. Loaded is set only after
    ''' every other load step has run.
    ''' </summary>
    Private Sub Bank_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        Load_Currency()
        load_document("")
        usr_sales1.Init_Information()
        load_Sales_man()
        Effect_Stock = mycon.IsNull(get_system_parameter_value("sales_invoice_minus_Stock"), "No")
        Loaded = True

    End Sub

    ''' <summary>
    ''' Resets the form for a new invoice: clears the fields, re-enables the save buttons, restores
    ''' today's dates and the default currency, and loads an empty document.
    ''' </summary>
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        CLEARALL()
        Button10.Enabled = True
        Button1.Enabled = True

        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        cmb_currency.SelectedValue = Default_Currency_Code
        load_document("")
    End Sub

    ''' <summary>
    ''' Prints by filling the report form's from/to range with the same doc_ref and calling its
    ''' print handler directly, so only this invoice is printed.
    ''' </summary>
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click

        Dim rep As New frmSalesInvoice_Report
        rep.txtDocRefFrom.Text = txt_doc_ref.Text
        rep.txtDocRefTo.Text = txt_doc_ref.Text
        rep.btnPrint_Click(Me, New EventArgs)


    End Sub

    ''' <summary>
    ''' Sums base_amt over the customer's ledger rows. For example, rows of 100, -40 and 15 give 75.
    ''' An aggregate always returns one row, and isnull turns "no rows" into 0.
    ''' </summary>
    Function Get_Total_Amt(ByVal Cust_code As String) As Decimal

        Dim cn As New SqlConnection
        cn = GetConnection(60)


        Dim sql As String = "Select isnull(sum (base_amt),0) from nl_act_tran where act_type='CUS' and act_code=@act_code"
        Dim cmd As New SqlCommand(sql, cn)
        cmd.Parameters.AddWithValue("@act_code", If(Cust_code, ""))
        Dim dr As SqlDataReader
        ' CloseConnection makes dr.Close also close cn, so each branch below closes the reader
        ' before returning.
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        If dr.HasRows Then
            dr.Read()

            Dim Total As Decimal = dr(0)
            dr.Close()
            Return Total
        Else
            dr.Close()
            Return (0)
        End If

    End Function

    ''' <summary>
    ''' Reads the customer's credit limit. An unknown code produces no row, so the Else branch
    ''' returns 0. A null limit also becomes 0 through isnull.
    ''' </summary>
    Function Get_Cus_limit(ByVal Cust_code As String) As Decimal

        Dim cn As New SqlConnection
        cn = GetConnection(60)


        Dim sql As String = "Select isnull(crlimit,0)  from Cust_master where code =@code"
        Dim cmd As New SqlCommand(sql, cn)
        cmd.Parameters.AddWithValue("@code", If(Cust_code, ""))
        Dim dr As SqlDataReader
        dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        If dr.HasRows Then
            dr.Read()

            Dim Total As Decimal = dr(0)
            dr.Close()
            Return Total
        Else
            dr.Close()
            Return (0)
        End If

    End Function


    ''' <summary>
    ''' The order matters: each dialog can cancel the save, and the delivery note and balance update
    ''' run only after Save_Document reports success.
    ''' </summary>
    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click

        If Check_Input() = True Then

            Dim result As String
            ' The posting dialog's status decides the path: "P" requires a payment entry and, with
            ' stock effect on, a delivery note.
            Dim frm As New Post(doc_type)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                result = frm.status
            Else : Exit Sub
            End If

            ' pay_frm is created on every path and passed to Save_Document even when it was never
            ' shown, which happens for any status other than "P".
            Dim pay_frm As New frm_invoice_payment
            If result = "P" Then
                pay_frm.txt_amt.Text = usr_sales1.txt_net_amt.Text
                pay_frm.txt_invoice_amt.Text = usr_sales1.txt_net_amt.Text
                pay_frm.cmb_currency.SelectedValue = cmb_currency.SelectedValue
                If pay_frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Else : Exit Sub
                End If
            End If

            If Save_Document(result, pay_frm) Then
                Dim msg As New Print_Msg
                If msg.ShowDialog() = Windows.Forms.DialogResult.Yes Then
                    Dim frm1 As New frmSalesInvoice_Report
                    frm1.txtDocRefFrom.Text = txt_doc_ref.Text
                    frm1.txtDocRefTo.Text = txt_doc_ref.Text
                    frm1.MaskedTextBox1.Text = ""
                    frm1.MaskedTextBox2.Text = ""
                    frm1.btnPrint_Click(Me, New EventArgs)
                End If


                ' Reloads the saved invoice so dst_doc and the fields reflect what was stored
                ' before they are copied into the delivery note.
                load_document(txt_doc_ref.Text)

                If Effect_Stock = "Yes" Then

                    If result = "P" Then
                        Dim deliveryfrm As New DeliveryNote


                        deliveryfrm.Posted_From_Doc_Ref = txt_doc_ref.Text
                        deliveryfrm.dst_doc = dst_doc.Copy
                        ' The delivery note gets its own generated number, type "DT" and status
                        ' "P". Every item row is retagged with this number further down, so no row
                        ' keeps the invoice's doc_ref.
                        Dim new_doc_ref As String = Auto_Generate("DT")
                        deliveryfrm.dst_doc.Tables(0).Rows(0)("doc_ref") = new_doc_ref
                        deliveryfrm.dst_doc.Tables(0).Rows(0)("doc_type") = "DT"
                        deliveryfrm.dst_doc.Tables(0).Rows(0)("status") = "P"

                        deliveryfrm.txt_cust_code.Text = txt_cust_code.Text
                        deliveryfrm.txt_doc_date.Text = txt_doc_date.Text
                        deliveryfrm.txt_other_ref.Text = txt_other_ref.Text
                        deliveryfrm.txt_rmarks.Text = txt_rmarks.Text
                        deliveryfrm.txt_cust_name.Text = txt_cust_name.Text
                        deliveryfrm.txt_address.Text = txt_address.Text
                        deliveryfrm.txt_cust_tel.Text = txt_mobile.Text

                        ' Accepting changes before Copy means the copied item rows carry no
                        ' pending edits from the invoice.
                        usr_sales1.dst_doc.AcceptChanges()

                        deliveryfrm.usr_sales1.dst_doc = usr_sales1.dst_doc.Copy
                        deliveryfrm.usr_sales1.fill_unit_master("")

                        deliveryfrm.usr_sales1.cmb_price_list.ComboBox.SelectedValue = usr_sales1.cmb_price_list.ComboBox.SelectedValue
                        deliveryfrm.usr_sales1.cmb_store.ComboBox.SelectedValue = usr_sales1.cmb_store.ComboBox.SelectedValue

                        deliveryfrm.usr_sales1.txt_amt.Text = usr_sales1.txt_amt.Text
                        deliveryfrm.usr_sales1.txt_disc_amt.Text = usr_sales1.txt_disc_amt.Text
                        deliveryfrm.usr_sales1.txt_disc_perc.Text = usr_sales1.txt_disc_perc.Text
                        deliveryfrm.usr_sales1.txt_net_amt.Text = usr_sales1.txt_net_amt.Text
                        deliveryfrm.usr_sales1.txt_vat.Text = usr_sales1.txt_vat.Text

                        For Each row As DataRow In deliveryfrm.usr_sales1.dst_doc.Tables("items").Rows
                            row("doc_ref") = new_doc_ref
                        Next

                        deliveryfrm.usr_sales1.DataGridView1.DataSource = deliveryfrm.usr_sales1.dst_doc
                        deliveryfrm.usr_sales1.DataGridView1.DataMember = "items"
                        deliveryfrm.usr_sales1.Update_amt()
                        ' After retagging doc_ref and recomputing totals, the rows are accepted
                        ' again. The delivery note's own save handler is then called directly,
                        ' with no user action.
                        deliveryfrm.usr_sales1.dst_doc.AcceptChanges()

                        deliveryfrm.Button10_Click(Me, New EventArgs)


                    End If
                End If

                ' Runs after every successful save, whatever the posting status.
                update_all_customer_balance()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing an invalid code also fires txt_cust_code_TextChanged, which resets the dependent
    ''' fields. A valid code triggers a second Get_Customer_Info call, because TextChanged has
    ''' already done one.
    ''' </summary>
    Private Sub TextBox4_Validated(sender As Object, e As System.EventArgs) Handles txt_cust_code.Validated
        If txt_cust_code.Text = "" Then Exit Sub
        Dim obj As New Validation
        Dim valid As Boolean = obj.valid_Entry("Cus", txt_cust_code.Text, "sc_mast", "NAME", "code")
        If valid = False Then
            MsgBox("Wrong Customer Number", "Invalid", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_cust_code.Text = ""
            txt_cust_code.Focus()

        Else
            txt_cust_name.Text = supp_name
            Get_Customer_Info(txt_cust_code.Text, True)

        End If
    End Sub

    ''' <summary>
    ''' Returns True if the customer row exists and False if it does not. With refill False it only
    ''' checks existence and leaves the fields untouched, apart from zeroing the balance. A
    ''' SqlException shows a message instead of returning a value.
    ''' </summary>
    Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean
        Try
            txt_customer_balance.Text = 0
            Dim cn As SqlConnection = GetConnection(60)
            Dim sql As String
            ' The balance comes from the linked account in acc_master through acc_ref, not from
            ' cust_master itself.
            sql = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master  where code=@code;"
            Dim cmd As New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "info")
            cn.Close()
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    If refill = True Then

                        txt_email.Text = mycon.IsNull(dr("email"), "")
                        txt_address.Text = mycon.IsNull(dr("address"), "")
                        txt_mobile.Text = mycon.IsNull(dr("mobile"), "")
                        txt_cust_name.Text = mycon.IsNull(dr("name"), "")
                        ' Customers without their own price list fall back to
                        ' Default_Price_List_code.
                        usr_sales1.Default_Price_List_code = mycon.IsNull(dr("price_list"), Default_Price_List_code)
                        ' A loaded document keeps its stored currency and rate. The customer's
                        ' currency, then the default currency, is used only where the header value
                        ' is null, and the rate defaults to 1. A form with no header row takes the
                        ' customer's currency without setting a rate.
                        If dst_doc.Tables(0).Rows.Count > 0 Then
                            cmb_currency.SelectedValue = mycon.IsNull(dst_doc.Tables(0).Rows(0)("curr"), mycon.IsNull(dr("curr"), Default_Currency_Code))
                            txt_rate.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("rate"), 1)

                        Else : cmb_currency.SelectedValue = mycon.IsNull(dr("curr"), Default_Currency_Code)
                        End If

                        txt_customer_balance.Text = mycon.IsNull(dr("balance"), "")
                    End If
                    Return True
                End If
                Return False

            End If

        Catch myerror As SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Function

    ''' <summary>
    ''' Runs on every keystroke, so each character typed clears the customer fields, resets the
    ''' currency and queries the database. A partial code usually finds no row and leaves the fields
    ''' blank.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_cust_code.TextChanged
        usr_sales1.Supp_Cust_Code = txt_cust_code.Text
        txt_cust_name.Text = ""
        txt_mobile.Text = ""
        txt_address.Text = ""
        cmb_currency.SelectedValue = Default_Currency_Code
        txt_rate.Text = ""
        txt_customer_balance.Text = 0
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

End Class
