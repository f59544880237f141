' Builds, saves, reloads and prints an event invoice made of a customer, a hall, a photographer
' and a restaurant, each with a package, plus extra item lines from the embedded usr_sales1 grid,
' a discount, insurance and VAT. On load the form reads the VAT rate, fills the payment and
' supplier lists and then calls clear(). Choosing a supplier reloads that supplier's package list,
' whose SC_MAST rows are matched by GROUP_A against the supplier's sub_code. Changing a package or
' an amount reruns CalculateTotal. Button10 checks the party-date alert and asks the Post dialog
' for a status. It then runs Save_Document, which writes everything through one SqlTransaction
' held in doc_Transactions, and then prints and reloads the document.
Imports System.Data.SqlClient

Public Class frm_concert_invoice
    ''' <summary>
    ''' Percentage read once in the Load handler from the "VAT" system parameter, defaulting to 0;
    ''' CalculateTotal applies it as subTotal * (1 + VAT_Perc / 100).
    ''' </summary>
    Property VAT_Perc As Double
    ''' <summary>
    ''' Fills the three supplier combos from supp_master on one connection, filtered by
    ''' supplier_type_id: 3 for photographers, 2 for restaurants and 4 for halls. Setting DataSource
    ''' can raise each combo's SelectedIndexChanged handler, which loads the matching package list.
    ''' </summary>
    Public Sub load_all()
        Dim cn As SqlConnection = Nothing
        Try
            Dim sql_str As String


            sql_str = "select code,name,supplier_type_id,acc_ref,isnull(sub_code,0) as sub_code from supp_master  where supplier_type_id =3 ; "
            cn = GetConnection(60)
            Dim cm As New SqlCommand(sql_str, cn)
            Dim dtb As New DataTable
            dtb.Load(cm.ExecuteReader)
            ' Appends a row with code "0" and name "Non" after the queried rows, in the column
            ' order code, name, supplier_type_id, acc_ref, sub_code. clear() selects value 0 to
            ' mean no supplier, and its sub_code 0 is what the package loader then receives.
            dtb.Rows.Add("0", "Non", "0", "", 0)
            Me.cmb_photographer.DataSource = dtb
            Me.cmb_photographer.DisplayMember = "name"
            Me.cmb_photographer.ValueMember = "code"

            sql_str = "select code,name,supplier_type_id,acc_ref ,isnull(sub_code,0) as sub_code from supp_master  where supplier_type_id =2 ; "
            cm = New SqlCommand(sql_str, cn)
            Dim dtb3 As New DataTable
            dtb3.Load(cm.ExecuteReader)
            dtb3.Rows.Add("0", "Non", "0", "", 0)
            Me.cmb_restaurant.DataSource = dtb3
            Me.cmb_restaurant.DisplayMember = "name"
            Me.cmb_restaurant.ValueMember = "code"


            sql_str = "select code,name,supplier_type_id,acc_ref,isnull(sub_code,0) as sub_code from supp_master  where supplier_type_id =4 ; "
            cm = New SqlCommand(sql_str, cn)
            Dim dtb2 As New DataTable
            dtb2.Load(cm.ExecuteReader)
            dtb2.Rows.Add("0", "Non", "0", "", 0)
            Me.cmb_halls.DataSource = dtb2
            Me.cmb_halls.DisplayMember = "name"
            Me.cmb_halls.ValueMember = "code"


            ' Explicit close on success; if a query throws first, the Finally block still disposes
            ' the connection.
            cn.Close()
            cn.Dispose()
            cm.Dispose()


        Catch ex As Exception
            ' Any failure is only shown as a message, so combos bound before the failing query
            ' keep their data.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        Finally
            If cn IsNot Nothing Then cn.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Lists the items whose SC_MAST.GROUP_A equals the given hall sub_code, joined to
    ''' SO_sALES_DETAIL for price and cost. The columns are Code, Name, Price, Cost and barcode.
    ''' CalculateTotal and Save_Document read Price and Cost from the selected row by name, and
    ''' DataTable column lookup ignores case, so "price" and "Price" both resolve.
    ''' </summary>
    Public Sub load_hall_packages(_code As String)
        Try
            Dim sql_str As String
            sql_str = "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode
FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@group_a"
            Dim cn As SqlConnection = GetConnection(60)
            Dim cm As New SqlCommand(sql_str, cn)
            cm.Parameters.AddWithValue("@group_a", _code)

            Dim dtb2 As New DataTable
            dtb2.Load(cm.ExecuteReader)
            ' A "Non" row with zero price and cost, so selecting value 0 adds nothing to the
            ' totals.
            dtb2.Rows.Add("0", "Non", "0", "0", "0")
            Me.cmb_hall_package.DataSource = dtb2
            Me.cmb_hall_package.DisplayMember = "name"
            Me.cmb_hall_package.ValueMember = "code"

            cn.Close()
            cn.Dispose()
            cm.Dispose()


        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Same query and "Non" row as the hall list, bound to the photographer package combo for the
    ''' photographer's sub_code.
    ''' </summary>
    Public Sub load_photographer_packages(_code As String)
        Try
            Dim sql_str As String
            sql_str = "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode
FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@group_a"

            Dim cn As SqlConnection = GetConnection(60)
            Dim cm As New SqlCommand(sql_str, cn)
            cm.Parameters.AddWithValue("@group_a", _code)

            Dim dtb2 As New DataTable
            dtb2.Load(cm.ExecuteReader)
            dtb2.Rows.Add("0", "Non", "0", "0", "0")
            Me.cmb_photograph_package.DataSource = dtb2
            Me.cmb_photograph_package.DisplayMember = "name"
            Me.cmb_photograph_package.ValueMember = "code"

            cn.Close()
            cn.Dispose()
            cm.Dispose()


        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Same query shape for the restaurant packages; the restaurant price and cost are per guest,
    ''' because CalculateTotal multiplies them by the guest count.
    ''' </summary>
    Public Sub load_restaurtant_packages(_code As String)
        Try
            Dim sql_str As String
            sql_str = "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode
FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@group_a"
            Dim cn As SqlConnection = GetConnection(60)
            Dim cm As New SqlCommand(sql_str, cn)
            cm.Parameters.AddWithValue("@group_a", _code)
            Dim dtb2 As New DataTable
            dtb2.Load(cm.ExecuteReader)
            dtb2.Rows.Add("0", "Non", "0", "0", "0")
            Me.cmb_restaurant_package.DataSource = dtb2
            Me.cmb_restaurant_package.DisplayMember = "name"
            Me.cmb_restaurant_package.ValueMember = "code"

            cn.Close()
            cn.Dispose()
            cm.Dispose()


        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters: VAT_Perc must be set before clear() runs CalculateTotal, and the payment and
    ''' supplier combos must be bound before clear() selects their "0" rows.
    ''' </summary>
    Private Sub frm_concert_invoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VAT_Perc = IsNull(get_system_parameter_value("VAT"), 0)
        Load_payments()
        load_all()
        clear()
    End Sub
    ''' <summary>
    ''' Document type used for ref generation, the header save, loading and the find dialog;
    ''' load_document only finds headers carrying this type.
    ''' </summary>
    Property doc_type As String = "IN"

    ''' <summary>
    ''' Returns True only after the transaction commits and the generated ref has been written back
    ''' to txt_doc_ref. On any exception it shows the message and falls through to the default
    ''' False. In both cases the connection is closed and the transaction disposed in Finally.
    ''' </summary>
    Public Function Save_Document(doc_status As String, frm_payment As cls_sales_invoice.Payment) As Boolean
        'this method generate doc_ref
        Dim doc_Ref As String = Me.txt_doc_ref.Text
        Dim cn As SqlConnection = GetConnection(60)
        Dim cm As SqlCommand = cn.CreateCommand

        Try
            ' Every command from here on shares this transaction, so the customer update, header,
            ' detail lines, stock changes and status update either all commit or are rolled back
            ' when the uncommitted transaction is disposed.
            doc_Transactions = cn.BeginTransaction
            cm.Connection = cn
            ' A command on a connection with a pending local transaction must carry that
            ' transaction, so the command is recreated and bound before first use.
            cm = cn.CreateCommand
            cm.Transaction = doc_Transactions

            ' The lookup only decides the acc_ref argument passed to Update_Customer: empty when
            ' the code is not in cust_master, and the stored acc_ref otherwise. Every other
            ' argument is identical in both branches, including price code "RTL" and the default
            ' currency.
            Dim cust_Str As String = "select code,acc_ref from cust_master where code=@code"
            cm.Parameters.Clear()
            cm.CommandText = cust_Str
            cm.CommandType = CommandType.Text
            cm.Parameters.AddWithValue("@code", Me.txt_cust_code.Text)
            Dim dty2 As New DataTable
            dty2.Load(cm.ExecuteReader)
            cm.Parameters.Clear()
            If dty2.Rows.Count = 0 Then
                'generate customer
                Update_Customer(cm, "", Me.txt_cust_code.Text, Me.txt_cust_name.Text, "", Me.txt_mobile.Text, "", "", Me.txt_mobile.Text, "", "", Default_Currency_Code, "", "", "", "", "", "", "", "", "", "", "", "RTL", "", "", "", 0, Now, 0, "", "", "", Nothing, 0D, 1)
            Else
                Update_Customer(cm, dty2.Rows(0)("acc_ref"), Me.txt_cust_code.Text, Me.txt_cust_name.Text, "", Me.txt_mobile.Text, "", "", Me.txt_mobile.Text, "", "", Default_Currency_Code, "", "", "", "", "", "", "", "", "", "", "", "RTL", "", "", "", 0, Now, 0, "", "", "", Nothing, 0D, 1)
            End If
            dty2.Dispose()
            If doc_Ref = "" Then
            ' Runs on the same transactional command, so a generated ref is discarded along with
            ' everything else if a later step fails.
            doc_Ref = Auto_generate(cm, Me.doc_type)
            End If

            Dim Sql_stR As String
            Sql_stR = "concert_save_invoice"
            ' The document date is sent as a string formatted with GlobalDatedFromat, and so is
            ' the party date below; cust_Date and LPO_DATE are sent as DateTime values.
            Dim str_doc_date As String = Format(Me.dt_doc_date.Value, GlobalDatedFromat)
            cm.Parameters.Clear()
            cm.CommandText = Sql_stR
            cm.CommandType = CommandType.StoredProcedure
            cm.Parameters.AddWithValue("@COMPANY", "01")


            cm.Parameters.AddWithValue("@lpo_ref", txt_other_ref.Text)
            cm.Parameters.AddWithValue("@DOC_REF", Doc_Ref)
            cm.Parameters.AddWithValue("@DOC_TYPE", Me.doc_type)
            cm.Parameters.AddWithValue("@DOC_DATE", str_doc_date)
            cm.Parameters.AddWithValue("@CUST_CODE", Me.txt_cust_code.Text)
            cm.Parameters.AddWithValue("@CUST_NAME", Me.txt_cust_name.Text)
            cm.Parameters.AddWithValue("@TEL", "")
            cm.Parameters.AddWithValue("@MOBILE", txt_mobile.Text)
            cm.Parameters.AddWithValue("@ADDRESS", "")
            cm.Parameters.AddWithValue("@Term_code", "")
            cm.Parameters.AddWithValue("@Price_code", "RTL")
            cm.Parameters.AddWithValue("@locn_code", Default_Location_Code)
            cm.Parameters.AddWithValue("@cust_ref", "")
            cm.Parameters.AddWithValue("@cust_Date", Me.dt_doc_date.Value)
            cm.Parameters.AddWithValue("@LPO_NO", "")
            cm.Parameters.AddWithValue("@LPO_DATE", Me.dt_doc_date.Value)
            cm.Parameters.AddWithValue("@CURR", Default_Currency_Code)
            cm.Parameters.AddWithValue("@RATE", 1)

            ' The net amount goes into customer, base and transaction amounts alike because the
            ' rate is fixed at 1 in the default currency.
            cm.Parameters.AddWithValue("@CUST_AMT", CDbl(IsNull(Me.txt_net_amt.Text, 0)))
            cm.Parameters.AddWithValue("@BASE_AMT", CDbl(IsNull(Me.txt_net_amt.Text, 0)))
            cm.Parameters.AddWithValue("@TRAN_AMT", CDbl(IsNull(Me.txt_net_amt.Text, 0)))
            cm.Parameters.AddWithValue("@DISC_AMT", CDbl(IsNull(Me.txt_discount.Text, 0)))
            ' The percentage is taken against txt_amt_before_vat, which CalculateTotal fills with
            ' the subtotal after the discount. For example, packages of 1000 with a discount of
            ' 100 give 900, and 100 / 900 * 100 ≈ 11.11.
            If IsNull(Me.txt_discount.Text, 0) <> 0 Then
                cm.Parameters.AddWithValue("@DISC_PER", CDbl(((IsNull(Me.txt_discount.Text, 0) / IsNull(Me.txt_amt_before_vat.Text, 0)) * 100)))
            Else
                cm.Parameters.AddWithValue("@DISC_PER", 0)
            End If

            cm.Parameters.AddWithValue("@ANAL1", "")
            cm.Parameters.AddWithValue("@ANAL2", "")
            cm.Parameters.AddWithValue("@ANAL3", "")
            cm.Parameters.AddWithValue("@USR", usr_id)

            cm.Parameters.AddWithValue("@ROLE", role)

            cm.Parameters.AddWithValue("@loc_curr", Default_Currency_Code)
            cm.Parameters.AddWithValue("@sales_man_name", "")
            cm.Parameters.AddWithValue("@Sales_Man", "")
            cm.Parameters.AddWithValue("@sales_perc", 0)
            cm.Parameters.AddWithValue("@vat_amt", CDbl(IsNull(Me.txt_vat_amt.Text, 0)))
            cm.Parameters.AddWithValue("@branch_code", Branch_Code)
            ' Value of the payment combo is an account ref; the credit-sales row added in
            ' Load_payments sends "0".
            cm.Parameters.AddWithValue("@payment_acc_ref", IsNull(Me.cmb_payment.SelectedValue, ""))
            cm.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
            cm.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
            cm.Parameters.AddWithValue("@party_date", Format(Me.dt_partydate.Value, GlobalDatedFromat))
            ' Supplier and package codes are the combo values, so "Non" selections are sent as "0"
            ' with zero price and cost.
            cm.Parameters.AddWithValue("@photographer_code", Me.cmb_photographer.SelectedValue)
            cm.Parameters.AddWithValue("@photographer_package_code", Me.cmb_photograph_package.SelectedValue)
            cm.Parameters.AddWithValue("@photographer_price", CDbl(IsNull(Me.cmb_photograph_package.SelectedItem("price"), 0)))
            cm.Parameters.AddWithValue("@photographer_cost", CDbl(IsNull(Me.cmb_photograph_package.SelectedItem("cost"), 0)))
            cm.Parameters.AddWithValue("@restaurant_code", Me.cmb_restaurant.SelectedValue)
            cm.Parameters.AddWithValue("@restaurant_package_code", Me.cmb_restaurant_package.SelectedValue)
            ' Per-guest restaurant price and cost; guest_count is sent separately.
            cm.Parameters.AddWithValue("@restaurant_price", CDbl(Me.cmb_restaurant_package.SelectedItem("price")))
            cm.Parameters.AddWithValue("@restaurant_cost", CDbl(Me.cmb_restaurant_package.SelectedItem("cost")))
            cm.Parameters.AddWithValue("@guest_count", CDbl(IsNull(Me.txt_guest_count.Text, 0)))
            cm.Parameters.AddWithValue("@hall_code", Me.cmb_halls.SelectedValue)
            cm.Parameters.AddWithValue("@hall_package_code", Me.cmb_hall_package.SelectedValue)
            cm.Parameters.AddWithValue("@hall_price", CDbl(IsNull(Me.cmb_hall_package.SelectedItem("price"), 0)))
            cm.Parameters.AddWithValue("@hall_cost", CDbl(IsNull(Me.cmb_hall_package.SelectedItem("cost"), 0)))
            ' The amount typed in txt_pay_now is stored as the advance payment; load_document
            ' later shows it in txt_total_paid.
            cm.Parameters.AddWithValue("@advance_payment", CDbl(IsNull(Me.txt_pay_now.Text, 0)))
            cm.Parameters.AddWithValue("@payment_method_name", IsNull(Me.cmb_payment.Text, ""))
            cm.Parameters.AddWithValue("@insurance_amt", CDbl(IsNull(Me.txt_insurance.Text, 0)))
            cm.Parameters.AddWithValue("@insurance_amt_balance_due", 0)

            cm.ExecuteNonQuery()

            '*/*/*/*/*/*/saving items
            Sql_stR = Nothing
            ' Removes any lines already stored under this ref so a re-save replaces the lines
            ' instead of duplicating them.
            Sql_stR = "delete from so_IN_detail where doc_ref=@doc_ref ;"
            cm.Parameters.Clear()
            cm.CommandText = Sql_stR
            cm.CommandType = CommandType.Text
            cm.Parameters.AddWithValue("@DOC_REF", Doc_Ref)
            cm.ExecuteNonQuery()

            ' Item rows from the embedded sales grid, inserted in ascending TRN order.
            For Each m As DataRow In Me.usr_sales1.dst_doc.Tables("items").Select("", "TRN asc")
                Sql_stR = ""
                Sql_stR = "insert into so_IN_detail (from_trn,from_doc_ref,total_line_discount,vat_mode,barcode,vat_amt,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price,sales_man_code,sales_man_perc,sales_man_amt)  "

                ' @LOC_TOT_AMT fills both LOC_TOT_AMT and single_price. The batch ends by putting
                ' SCOPE_IDENTITY() into @tran_trn, which lets the new row's identity come back
                ' through the parameter.
                Sql_stR &= " values(@from_trn,@from_doc_ref,@total_line_discount,@vat_mode,@barcode,@vat_amt,@item_cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price,@sales_man_code,@sales_man_perc,@sales_man_amt);Set @tran_trn = (Select SCOPE_IDENTITY()); "
                cm.Parameters.Clear()
                cm.CommandText = Sql_stR
                cm.CommandType = CommandType.Text
                cm.Parameters.AddWithValue("@barcode", m!barcode)
                cm.Parameters.AddWithValue("@DOC_REF", Doc_Ref)
                cm.Parameters.AddWithValue("@LINE_TYPE", IsNull(m!LINE_TYPE, "S"))
                cm.Parameters.AddWithValue("@LOCN_CODE", Me.usr_sales1.cmb_store.ComboBox.SelectedValue)
                cm.Parameters.AddWithValue("@ITEM_CODE", m!item_code)
                cm.Parameters.AddWithValue("@ITEM_DESCR", m!Name)
                cm.Parameters.AddWithValue("@ITEM_QTY", IsNull(m!qty, 1))
                cm.Parameters.AddWithValue("@ITEM_UNIT", IsNull(m!unit, "PCS"))
                cm.Parameters.AddWithValue("@FACTOR", IsNull(m!factor, 1))
                cm.Parameters.AddWithValue("@ITEM_PRICE", m!price)
                ' Per-unit discount is the line discount divided by quantity, and 0 when quantity
                ' is 0. A line discount of 30 on 3 units sends 10 here, while the whole 30 goes to
                ' total_line_discount.
                cm.Parameters.AddWithValue("@DISC_AMT", If(IsNull(m!qty, 1) = 0, 0, IsNull(m!discount, 0) / IsNull(m!qty, 1)))
                cm.Parameters.AddWithValue("@total_line_discount", IsNull(m!discount, 0))
                cm.Parameters.AddWithValue("@DISC_PERC", 0)
                Currency(IsNull(m!Total, 0), False)
                cm.Parameters.AddWithValue("@LOC_TOT_AMT", Currency(IsNull(m!Total, 0), False))
                cm.Parameters.AddWithValue("@FOR_TOT_AMT", Currency(IsNull(m!Total, 0), False))
                cm.Parameters.AddWithValue("@ITEM_PRICE_FOR", IsNull(m!price, 0))
                cm.Parameters.AddWithValue("@USR", usr_id)
                cm.Parameters.AddWithValue("@trn", IsNull(m!Trn, 0))
                cm.Parameters.AddWithValue("@tran_trn", 0)
                ' InputOutput direction is needed for the value assigned inside the batch to be
                ' returned after ExecuteNonQuery.
                cm.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                cm.Parameters("@tran_trn").Size = 1000
                cm.Parameters.AddWithValue("@disc_amt_loc", 0)
                cm.Parameters.AddWithValue("@DOC_TYPE", Me.doc_type)
                cm.Parameters.AddWithValue("@vat_amt", IsNull(m!vat_amt, 0))
                cm.Parameters.AddWithValue("@comment", m!comment)
                cm.Parameters.AddWithValue("@local_price", IsNull(m!local_price, 0))
                cm.Parameters.AddWithValue("@vat_mode", m!vat_mode)
                ' For wholesale, the unit cost is derived as total_cost / qty when both are
                ' non-zero, so a total cost of 50 over 4 units gives 12.5; otherwise the row's own
                ' item_cost is used.
                If Business_type = LanriDex.LanriDex.BusinessType.Wholesale AndAlso IsNull(m!total_cost, 0) <> 0 AndAlso IsNull(m!qty, 0) <> 0 Then
                    cm.Parameters.AddWithValue("@item_cost", IsNull(m!total_cost, 0) / m!qty)
                Else
                    cm.Parameters.AddWithValue("@item_cost", IsNull(m!item_cost, 0))
                End If

                cm.Parameters.AddWithValue("@from_doc_ref", IsNull(m!from_doc_ref, ""))
                cm.Parameters.AddWithValue("@from_trn", m!from_trn)
                cm.Parameters.AddWithValue("@sales_man_code", m!sales_man_code)
                cm.Parameters.AddWithValue("@sales_man_perc", m!sales_man_perc)
                cm.Parameters.AddWithValue("@sales_man_amt", m!sales_man_amt)
                cm.ExecuteNonQuery()
                Dim Tran_Trn As Integer = cm.Parameters("@tran_trn").Value
                Sql_stR = ""
                ' The line type chooses the stock follow-up. "S" marks the product sold under this
                ' ref with its total and sets qty to 0. "R" clears the sale and restores qty to 1.
                ' Lowercase "p" only restores qty to 1. The match is case-sensitive, and any other
                ' type builds no statement.
                Select Case IsNull(m!LINE_TYPE, "S")
                    Case "R"
                        Sql_stR = " update sc_jewelery_specifications set sales_invoice = null ,sold_amount= null,sold_out=0 where product_no =@item_code; "
                        Sql_stR &= "update sc_qty set qty =1 where item_code=@item_code ;"
                    Case "S"
                        Sql_stR = "update sc_jewelery_specifications set sales_invoice = @doc_Ref ,sold_amount= @sold_price,sold_out=1 where product_no =@item_code ;"
                        Sql_stR &= "update sc_qty set qty = 0 where item_code=@item_code ;"
                    Case "p"
                        Sql_stR = "update sc_qty set qty = 1 where item_code=@item_code ;"
                End Select
                ' Skips the follow-up when no case produced SQL.
                If Sql_stR.Length > 1 Then
                    cm.Parameters.Clear()
                    cm.CommandText = Sql_stR
                    cm.CommandType = CommandType.Text
                    cm.Parameters.AddWithValue("@doc_Ref", Doc_Ref)
                    cm.Parameters.AddWithValue("@item_code", m!item_code)
                    cm.Parameters.AddWithValue("@sold_price", IsNull(m!Total, 0))
                    cm.ExecuteNonQuery()
                End If
            Next

            ' Only posted documents ("P") run the accounting procedure for this ref and POS id and
            ' stamp the items' modify date; other statuses save the data without it.
            If doc_status = "P" Then
                cm.Parameters.Clear()
                Sql_stR = "create_concert_account_invoice"
                cm.CommandText = Sql_stR
                cm.CommandType = CommandType.StoredProcedure
                cm.Parameters.AddWithValue("@doc_ref", Doc_Ref)
                cm.Parameters.AddWithValue("@pos_id", pos_id)
                cm.ExecuteNonQuery()
                cm.Parameters.Clear()
                cm.CommandText = "update sc_mast set modifiy_date =(getdate()) where code in (select item_code from so_IN_detail where doc_ref= @doc_ref);"
                cm.CommandType = CommandType.Text
                cm.Parameters.AddWithValue("@doc_ref", Doc_Ref)
                cm.ExecuteNonQuery()
            End If

            cm.Parameters.Clear()
            ' Runs for every status: it writes the status, stamps the header and copies the
            ' customer's current account balance into customer_balance. For posted documents this
            ' happens after the accounting procedure has run.
            Sql_stR = "update so_IN_header set modifiy_date =(getdate()),status=@status ,customer_balance=(select balance from acc_master where acc_ref=(select acc_ref from cust_master where code=so_IN_header.cust_code)) where doc_ref=@doc_ref ;"
            Sql_stR &= "update sc_mast set   modifiy_date =(getdate()) where code in (select ITEM_CODE from  so_IN_detail where doc_ref=@doc_ref) ;"
            cm.CommandText = Sql_stR
            cm.CommandType = CommandType.Text
            cm.Parameters.AddWithValue("@status", doc_status)
            cm.Parameters.AddWithValue("@doc_ref", Doc_Ref)
            cm.ExecuteNonQuery()

            ' The ref is shown only after commit; its TextChanged handler then enables both print
            ' buttons.
            doc_Transactions.Commit()
            Me.txt_doc_ref.Text = doc_Ref
            Return True
        Catch ex As Exception
            ' Errors raised while disposing the failed transaction or showing the message are
            ' swallowed here so the Finally cleanup still runs.
            Try
                doc_Transactions.Dispose()
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                GC.Collect()
            Catch sq As SqlException
            End Try
        Finally
            ' Closes the connection and empties the connection pools whether the save succeeded or
            ' failed.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            cn.Dispose()
            cm.Dispose()
            GC.Collect()
            If Not IsNothing(doc_Transactions) Then
                doc_Transactions.Dispose()
            End If

            GC.Collect()

        End Try
    End Function
    ''' <summary>
    ''' Recomputes the totals from the three selected packages, the guest count, the discount,
    ''' insurance and extras. With a photo package of 500, a restaurant package of 20 for 100
    ''' guests, a hall of 1500, a discount of 200 and VAT of 5, the subtotal is 3800, VAT is 190,
    ''' the document total is 4000 and the net is 3990 plus insurance and extras. Any exception,
    ''' such as no selected row or non-numeric text, leaves the fields as they were.
    ''' </summary>
    Public Sub CalculateTotal()
        Try
            Dim guest_count As Double = CDbl(IsNull(Me.txt_guest_count.Text, 0))
            Dim rest_package_price As Double
            Dim rest_package_cost As Double
            Dim disc As Double = CDbl(IsNull(Me.txt_discount.Text, 0))
            Dim insurance As Double = CDbl(IsNull(Me.txt_insurance.Text, 0))
            Dim extras As Double = CDbl(IsNull(Me.txt_extars.Text, 0))
            Dim photo_package_price As Double
            Dim photo_package_cost As Double
            Dim rest_total_package_price As Double
            Dim rest_total_package_cost As Double
            Dim hall_package_price As Double
            Dim hall_package_cost As Double
            Dim vat_amt As Double

            Dim subTotal As Double
            Dim total_doc_cost As Double
            photo_package_price = Me.cmb_photograph_package.SelectedItem("Price")
            photo_package_cost = Me.cmb_photograph_package.SelectedItem("Cost")
            ' Restaurant package values are per guest, so they scale with guest_count; a guest
            ' count of 0 makes the restaurant contribute nothing.
            rest_total_package_price = Me.cmb_restaurant_package.SelectedItem("Price") * guest_count
            rest_total_package_cost = Me.cmb_restaurant_package.SelectedItem("Cost") * guest_count
            hall_package_price = Me.cmb_hall_package.SelectedItem("Price")
            hall_package_cost = Me.cmb_hall_package.SelectedItem("Price")
            total_doc_cost = photo_package_cost + rest_total_package_cost + hall_package_cost
            subTotal = photo_package_price + rest_total_package_price + hall_package_price - disc

            ' Equivalent to subTotal * VAT_Perc / 100; VAT is charged on the amount after the
            ' discount.
            vat_amt = (subTotal * (1 + VAT_Perc / 100) - subTotal)
            Me.txt_vat_amt.Text = Format_Currency(vat_amt)
            Me.txt_amt_before_vat.Text = Format_Currency(subTotal)
            ' Document total is the package sum before the discount.
            Me.txt_total_doc.Text = Format_Currency(photo_package_price + rest_total_package_price + hall_package_price)
            ' Insurance and extras are added after VAT, so they are not taxed; extras mirror the
            ' item grid's net amount set in usr_sales1_NetAmountChanged.
            Me.txt_net_amt.Text = Format_Currency((subTotal * (1 + VAT_Perc / 100)) + insurance + extras)
            Me.lbl_total_rest_package.Text = Format_Currency(rest_total_package_price)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Inserts one row into cl_sales_invoice_payment using the caller's command, so it joins
    ''' whatever transaction that command carries. The user and POS id come from the shared values
    ''' usr_id and pos_id. Failures are shown and swallowed, and the caller gets no signal.
    ''' </summary>
    Public Sub Add_Payment(cmd As SqlCommand, doc_ref As String, branch_code As String, amount As Double, payment_code As String, payment_class As String, payment_acc_ref As String, cheque_ref As String, cheque_date As Object, bank_name As String, tran_type As String, doc_date As String)
        Try
            Dim sql_Str As String = "insert into  cl_sales_invoice_payment (doc_ref, branch_code,amount, payment_code, payment_class, payment_acc_ref, cheque_ref, cheque_date, bank_name, tran_type, user_code, pos_id,doc_date) values (@doc_ref, @branch_code,@amount, @payment_code,@payment_class, @payment_acc_ref, @cheque_ref, @cheque_date, @bank_name, @tran_type, @user_code, @pos_id,@doc_date) ;"
            cmd.Parameters.Clear()
            cmd.CommandText = sql_Str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@branch_code", branch_code)
            cmd.Parameters.AddWithValue("@amount", amount)
            cmd.Parameters.AddWithValue("@payment_code", payment_code)
            cmd.Parameters.AddWithValue("@payment_class", payment_class)
            cmd.Parameters.AddWithValue("@payment_acc_ref", payment_acc_ref)
            cmd.Parameters.AddWithValue("@cheque_ref", cheque_ref)
            ' Any cheque date that does not read as a date is stored as NULL.
            If Not IsDate(cheque_date) Then
                cheque_date = DBNull.Value
            End If
            cmd.Parameters.AddWithValue("@cheque_date", cheque_date)
            cmd.Parameters.AddWithValue("@bank_name", bank_name)
            cmd.Parameters.AddWithValue("@user_code", usr_id)
            cmd.Parameters.AddWithValue("@tran_type", tran_type)
            cmd.Parameters.AddWithValue("@pos_id", pos_id)
            cmd.Parameters.AddWithValue("@doc_date", doc_date)

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Save button. It refuses when lbl_alert shows that the party date is taken and aborts if the
    ''' Post dialog is cancelled. After a successful save it prints according to the chosen status,
    ''' reloads the saved document from the database and refreshes customer balances. Exceptions are
    ''' ignored silently.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim post_str As String
            If Me.lbl_alert.Visible = True Then
                MsgBox("sorry, can not use party date, already reserved before!", Nothing, Nothing, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim post_frm As New Post(Me.doc_type)

            If post_frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                post_str = post_frm.status
            Else
                Exit Sub
            End If

            Dim frm_payment As cls_sales_invoice.Payment
            If post_str = "P" Then
                frm_payment = New cls_sales_invoice.Payment()
            End If

            If Save_Document(post_str, frm_payment) Then
            Print_Invoice(post_str)
            load_document(Me.txt_doc_ref.Text)
            update_all_customer_balance()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Branch of the loaded document, falling back to Branch_Code when the header has none.
    ''' </summary>
    Property Current_Branch_Code As String
    ''' <summary>
    ''' Resets the form for a new document: empty customer, zero amounts, every supplier and package
    ''' combo on its "0"/"Non" row, the credit-sales payment and an empty item grid. txt_doc_ref
    ''' ends as "" after CalculateTotal, which disables the print buttons and makes the next save
    ''' generate a new ref.
    ''' </summary>
    Public Sub clear()
        Try
            Me.txt_doc_ref.Text = "0"
            Me.Button10.Enabled = True
            Me.txt_other_ref.Text = ""
            Me.txt_amt_before_vat.Text = 0
            Me.txt_cust_code.Text = ""
            Me.txt_cust_name.Text = ""
            Me.txt_mobile.Text = ""
            Me.txt_discount.Text = 0
            Me.txt_total_paid.Text = "0"
            Me.txt_pay_now.Text = "0"

            Me.txt_discount.Text = 0
            Me.txt_guest_count.Text = 0
            Me.txt_net_amt.Text = 0
            Me.txt_vat_amt.Text = 0
            Me.cmb_halls.SelectedValue = 0
            Me.cmb_hall_package.SelectedValue = 0
            Me.cmb_photographer.SelectedValue = 0
            Me.cmb_photograph_package.SelectedValue = 0
            Me.cmb_restaurant.SelectedValue = 0
            Me.cmb_restaurant_package.SelectedValue = 0
            ' Drops the loaded document, so Delete_Document and GenerateID no longer see its
            ' tables.
            Me.dst_doc = New DataSet
            Me.usr_sales1.Clear("", doc_type, True)
            Me.cmb_payment.SelectedValue = "0"

            CalculateTotal()
            Me.txt_doc_ref.Text = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Transaction of the save in progress; only Save_Document assigns and disposes it.
    ''' </summary>
    Dim doc_Transactions As SqlTransaction

    ''' <summary>
    ''' Set by load_document with three tables: the header, the detail lines and the concert_master
    ''' row. Delete_Document and GenerateID use it.
    ''' </summary>
    Dim dst_doc As DataSet

    ''' <summary>
    ''' Loads a document by ref and the form's doc_type into dst_doc, fills the item grid and
    ''' restores the header and concert fields, then recomputes totals. Only SqlException is caught,
    ''' so other errors reach the caller.
    ''' </summary>
    Public Overloads Sub load_document(_doc_ref As String)
        Try
            dst_doc = New DataSet
            Dim cn As SqlConnection = GetConnection(60)
            Dim sql_stR As String
            ' Three statements in one batch; Fill names the result tables SO_IN_HEADER,
            ' SO_IN_HEADER1 and SO_IN_HEADER2, which the code below reads by index 0 and 2.
            ' time_limit is the hours elapsed since the last modification.
            sql_stR = "select *,Datediff(HH,modifiy_date,getdate()) as time_limit from SO_IN_HEADER where doc_ref = @doc_ref and doc_type=@doc_type;"
            sql_stR &= "select item_code,ITEM_DESCR,ITEM_QTY,ITEM_PRICE,ITEM_COST,TRN from so_in_detail where DOC_REF=@doc_ref "
            sql_stR &= "select * from concert_master  where DOC_REF=@doc_ref"
            Dim cmd As New SqlCommand(sql_stR, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", _doc_ref)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_doc, "SO_IN_HEADER")
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            da.Dispose()

            usr_sales1.Fill_Grid(_doc_ref, Nothing, True)

            If dst_doc.Tables(0).Rows.Count > 0 Then
                Dim row As DataRow = dst_doc.Tables(0).Rows(0)
                Me.Button1.Enabled = True

                ' Posted ("P") and "D" documents cannot be saved again, and deleting them requires
                ' the delete_posted_IN right.
                Select Case row.Item("status")
                    Case "P", "D"
                        Me.Button10.Enabled = False
                        Me.Button1.Enabled = False
                        If GetRights("delete_posted_IN", False) Then
                            Me.Button1.Enabled = True
                        End If

                End Select

                Me.txt_doc_ref.Text = row.Item("doc_ref")
                Current_Branch_Code = IsNull(row.Item("branch_code"), Branch_Code)
                Me.dt_doc_date.Value = Format(CDate(row.Item("doc_date")), GlobalDatedFromat)
                Me.txt_cust_code.Text = row.Item("CUST_CODE")
                Me.txt_cust_name.Text = row.Item("CUST_NAME")
                Me.txt_mobile.Text = row.Item("MOBILE")
                Me.txt_discount.Text = IsNull(row.Item("disc_amt"), "")
                Me.txt_other_ref.Text = IsNull(row.Item("lpo_ref"), "")
                Me.cmb_payment.SelectedValue = IsNull(row.Item("payment_acc_ref"), "")
            End If

            ' Each supplier is set before its package because the supplier's SelectedIndexChanged
            ' reloads the package list; in the reverse order the package would be chosen from the
            ' old list.
            If dst_doc.Tables(2).Rows.Count > 0 Then
                Dim row As DataRow = dst_doc.Tables(2).Rows(0)
                Me.txt_guest_count.Text = row.Item("guest_count")

                Me.dt_partydate.Value = row.Item("party_date")
                Me.cmb_halls.SelectedValue = row.Item("hall_code")
                Me.cmb_hall_package.SelectedValue = row.Item("hall_package_code")
                Me.cmb_photographer.SelectedValue = row.Item("photographer_code")
                Me.cmb_photograph_package.SelectedValue = row.Item("photographer_package_code")
                Me.cmb_restaurant.SelectedValue = row.Item("restaurant_code")
                Me.cmb_restaurant_package.SelectedValue = row.Item("restaurant_package_code")
                ' The stored advance payment becomes the amount already paid.
                Me.txt_total_paid.Text = IsNull(row.Item("advance_payment"), 0)
                Me.txt_insurance.Text = IsNull(row.Item("insurance_amt"), 0)
            End If
            CalculateTotal()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try

    End Sub


    ''' <summary>
    ''' Printing depends on status: "O" follows the auto_print_open_sales_invoice parameter and "P"
    ''' follows auto_print_sales. "Yes" prints straight away, otherwise the Print_Msg dialog asks
    ''' first. Any other status prints nothing, and printing goes through the Button15 handler.
    ''' </summary>
    Sub Print_Invoice(st As String)
        Dim xMsg As New Print_Msg
        Dim auto_print_sales As String = IsNull(get_system_parameter_value("auto_print_sales"), "No")
        Dim auto_print_open_sales_invoice As String = IsNull(get_system_parameter_value("auto_print_open_sales_invoice"), "No")

        Select Case st
            Case "O"
                If auto_print_open_sales_invoice = "Yes" Then
                    Me.Button15_Click(Me.Button10, New System.EventArgs)

                Else
                    If xMsg.ShowDialog = Windows.Forms.DialogResult.Yes Then
                        Me.Button15_Click(Me.Button10, New System.EventArgs)

                    End If

                End If
            Case "P"
                If auto_print_sales = "Yes" Then
                    Me.Button15_Click(Me.Button10, New System.EventArgs)

                Else
                    If xMsg.ShowDialog = Windows.Forms.DialogResult.Yes Then
                        Me.Button15_Click(Me.Button10, New System.EventArgs)

                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Customer picker. Get_Customer_Info runs even when the picker is cancelled, so the fields are
    ''' refreshed from whatever code is in the box.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim f As New Cus_List_Help
        f.Backoffice_mode = True

        f.BringToFront()
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txt_cust_code.Text = IsNull(f.Selected_Customer.Cells("code").Value, "")
            Me.txt_cust_name.Text = IsNull(f.Selected_Customer.Cells("name").Value, "")
            Me.txt_mobile.Text = IsNull(f.Selected_Customer.Cells("mobile").Value, "")
        End If
        Get_Customer_Info(Me.txt_cust_code.Text)

    End Sub

    ''' <summary>
    ''' Clears the name, mobile and Tag first, so an unknown code leaves them blank and returns
    ''' False. A match stores the whole customer row in txt_cust_code.Tag and returns True. On a
    ''' SqlException it shows the message and returns False.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, Optional refill As Boolean = True) As Boolean
        Dim cn As SqlConnection = Nothing
        Try
            Me.txt_cust_code.Tag = Nothing
            Me.txt_cust_name.Text = ""
            Me.txt_mobile.Text = ""

            cn = GetConnection(60)

            Dim sql_str As String = "SELECT cust_master.CODE, cust_master.NAME, cust_master.CON_NAME AS [Contact Name], cust_master.DESG AS Desgnation, cust_master.TEL AS Phone, cust_master.MOBILE AS Mobile, cust_master.fax, 
                  cust_master.EMAIL AS [E-Mail], cust_master.ADDRESS, cust_master.Remark, cust_master.CURR AS Currancy, cust_master.Payterm AS [Pay Term], cust_master.trn, cust_master.AR_CODE AS [AR Code], 
                  cust_master.city, cust_master.country, cust_master.Shipping, cust_master.MOBILE2, cust_master.TEL2, cust_master.ID, cust_master.crlimit AS [Credite Limit], cust_master.cust_type, 
                  cust_master.price_list, cust_master.limitation_block, cust_master.acc_ref, cust_master.loyality, cust_master.cust_points, cust_master.vat_ref, cust_master.cust_group_code, cust_master.birthday, 
                  cust_master.gender, cust_master.body_weight, cust_master.physical_activity, cust_master.chronic_dis, ISNULL(cust_master.body_lenght, 0) AS body_lenght,
                      (SELECT ISNULL(acc_name, '') AS Expr1
                       FROM      acc_master
                       WHERE   (acc_ref = cust_master.acc_ref)) AS acc_name, cl_patient_details.ins_com_id, cl_patient_details.nationality_code, cl_patient_details.company_name, cl_patient_details.deduct_amt, 
                  cl_patient_details.deduct_perc
FROM     cust_master LEFT OUTER JOIN
                  cl_patient_details ON cust_master.CODE = cl_patient_details.cust_code    where code=@code;"
            Dim cm As New SqlCommand(sql_str, cn)
            cm.Parameters.AddWithValue("@code", codee)
            Dim dtb As New DataTable
            dtb.Load(cm.ExecuteReader)
            If dtb.Rows.Count > 0 Then
                Dim Row As DataRow = dtb.Rows(0)

                Me.txt_cust_code.Tag = Row

                Me.txt_cust_name.Text = IsNull(Row("name"), "")
                Me.txt_mobile.Text = IsNull(Row("Mobile"), "")

                Return True

            Else
                Return False
            End If

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        Finally
            If cn IsNot Nothing Then cn.Dispose()
        End Try
    End Function

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved

    End Sub

    ''' <summary>
    ''' On Error Resume Next ignores failures such as having no selected row while the combo is
    ''' being bound.
    ''' </summary>
    Private Sub cmb_restaurant_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_restaurant.SelectedIndexChanged
        On Error Resume Next
        Me.load_restaurtant_packages(cmb_restaurant.SelectedItem("sub_code"))

    End Sub

    Private Sub cmb_photographer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_photographer.SelectedIndexChanged
        On Error Resume Next
        Me.load_photographer_packages(cmb_photographer.SelectedItem("sub_code"))
    End Sub

    ''' <summary>
    ''' The label is reset and totals recomputed before reading Price, so if that read fails and is
    ''' skipped, the label shows 0 and the totals match it.
    ''' </summary>
    Private Sub cmb_photograph_package_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_photograph_package.SelectedIndexChanged
        Me.lbl_package_price.Text = 0
        CalculateTotal()
        On Error Resume Next
        Me.lbl_package_price.Text = Me.cmb_photograph_package.SelectedItem("Price")
        CalculateTotal()
    End Sub


    ''' <summary>
    ''' Same pattern as the photographer package handler, for the restaurant price label.
    ''' </summary>
    Private Sub cmb_restaurant_package_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_restaurant_package.SelectedIndexChanged
        Me.lbl_restaurant_price.Text = 0
        CalculateTotal()
        On Error Resume Next
        Me.lbl_restaurant_price.Text = Me.cmb_restaurant_package.SelectedItem("Price")
        CalculateTotal()
        
    End Sub

    ''' <summary>
    ''' Any discount edit recomputes totals; the Finally ensures this even if the empty inner block
    ''' were to throw.
    ''' </summary>
    Private Sub txt_discount_TextChanged(sender As Object, e As EventArgs) Handles txt_discount.TextChanged
        Try
            Try

            Catch ex As Exception
            End Try
        Finally
            CalculateTotal()
        End Try
    End Sub

    ''' <summary>
    ''' The party-date check depends on the hall, so it is repeated whenever the hall changes.
    ''' </summary>
    Private Sub cmb_halls_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_halls.SelectedIndexChanged
        On Error Resume Next
        load_hall_packages(cmb_halls.SelectedItem("sub_code"))
        valid_party_date()
    End Sub

    ''' <summary>
    ''' Opens the find dialog, then clears the form and loads the chosen ref. When the dialog asked
    ''' to reopen, the document is passed to Delete_Document with True and saving is enabled again
    ''' on success.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim xfrm As New frm_find_document
        xfrm.doc_type = doc_type
        If xfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.clear()
            load_document(xfrm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)

            If xfrm.Re_Open Then
                If Me.usr_sales1.Delete_Document(Me.txt_doc_ref.Text, dst_doc, True) Then
                    Me.Button10.Enabled = True
                End If
            End If

        End If
    End Sub

    Private Sub Label20_Click(sender As Object, e As EventArgs) Handles lbl_hall_package_price.Click

    End Sub

    Private Sub Label19_Click(sender As Object, e As EventArgs) Handles Label19.Click

    End Sub

    ''' <summary>
    ''' Same pattern as the other package handlers, for the hall price label.
    ''' </summary>
    Private Sub cmb_hall_package_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_hall_package.SelectedIndexChanged
        Me.lbl_hall_package_price.Text = 0
        CalculateTotal()
        On Error Resume Next
        Me.lbl_hall_package_price.Text = Me.cmb_hall_package.SelectedItem("Price")
        CalculateTotal()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clear()
    End Sub
    ''' <summary>
    ''' Concatenates the digits of the current day, month, year, hour, minute, second and
    ''' millisecond into one Long and returns the larger of it and twice it, which is the doubled
    ''' value whenever the number is positive.
    ''' </summary>
    Public Function xrand() As Long
        Dim Leng As Long = CLng(Now.Day.ToString & Now.Month.ToString & Now.Year.ToString & Now.Hour.ToString & Now.Minute.ToString & Now.Second.ToString & Now.Millisecond.ToString)
        Return Math.Max(Leng, Leng * 2)
    End Function

    ''' <summary>
    ''' Next line number is one above the largest trn in the loaded detail table, so trns 1, 2 and 5
    ''' give 6 and an empty table gives 1. It returns 0 when no document dataset or detail table is
    ''' present.
    ''' </summary>
    Public Function GenerateID() As Integer
        Try
            If Not IsNothing(dst_doc) Then
                If Not IsNothing(dst_doc.Tables(1)) Then
Again:
                    Dim drow_max_cod As Integer = IsNull(dst_doc.Tables(1).Compute("max(trn)", ""), 0)
                    Dim cod As Integer = drow_max_cod + 1
                    Dim check_it_before As DataRow() = dst_doc.Tables(1).Select("trn=" & cod)
                    If check_it_before.Length > 0 Then
                        GoTo Again
                    Else
                        Return cod
                    End If
                End If
            End If
            Return 0

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Fills the payment combo with cash accounts (class "Cash") and bank accounts (class from
    ''' acc_class, defaulting to "Cheques"). A "Credit Sales" row with acc_ref "0" is added, and
    ''' because ValueMember is acc_ref, selecting "0" picks credit.
    ''' </summary>
    Public Sub Load_payments()
        Try
            Dim cm As SqlCommand
            Dim sql_st As String
            Dim cn As SqlConnection
            cn = GetConnection(60)
            sql_st = "select cash_ref as code ,cash_name as name,acc_ref,N'Cash' as acc_class  from  acc_cash_master ;"
            sql_st &= "select bank_ref as code ,bank_name as name,acc_ref,isnull(acc_class,'Cheques') as acc_class  from  acc_bank_master;"
            cm = New SqlCommand(sql_st, cn)
            Dim dst_payments As New DataSet
            Dim da As New SqlDataAdapter(cm)
            da.Fill(dst_payments, "payment")
            cn.Close()
            cn.Dispose()
            da.Dispose()
            cm.Dispose()
            ' Fill named the two result sets payment and payment1; the bank rows are merged into
            ' the cash table so one table feeds the combo.
            dst_payments.Tables(0).Merge(dst_payments.Tables(1))
            Dim cus_new_row As DataRow
            cus_new_row = dst_payments.Tables(0).Rows.Add()
            cus_new_row("code") = "0"
            cus_new_row("name") = "Credit Sales بيع اجل"
            cus_new_row("acc_ref") = "0"
            cus_new_row("acc_class") = "Credit"
            ' Accepting changes marks the added credit row as unchanged like the loaded rows.
            dst_payments.AcceptChanges()

            Me.cmb_payment.DataSource = dst_payments.Tables(0)
            Me.cmb_payment.DisplayMember = "name"
            Me.cmb_payment.ValueMember = "acc_ref"
            Me.cmb_payment.SelectedValue = "0"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub usr_sales1_Load(sender As Object, e As EventArgs) Handles usr_sales1.Load

    End Sub

    ''' <summary>
    ''' The item grid's net amount becomes the extras figure added to the net total.
    ''' </summary>
    Private Sub usr_sales1_NetAmountChanged(e As String) Handles usr_sales1.NetAmountChanged
        Me.txt_extars.Text = usr_sales1.txt_net_amt.Text
        CalculateTotal()

    End Sub

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Prints the contract for the current ref; errors are ignored. Print_Invoice also calls this
    ''' handler directly.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            Dim dst As DataSet = Wedding_concert.get_Invoice_dst(Me.txt_doc_ref.Text)
            Wedding_concert.Print_concert_contract_HTML_Report(dst)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txt_guest_count_TextChanged(sender As Object, e As EventArgs) Handles txt_guest_count.TextChanged
        CalculateTotal()
    End Sub

    ''' <summary>
    ''' Prints the quotation whose ref is held in txt_other_ref, which Copy_Finished sets from the
    ''' copied document.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btn_print_quotation.Click
        Try
            If Me.txt_other_ref.Text <> "" Then
                Dim dst As DataSet = Wedding_concert.get_Qoutation_dst(txt_other_ref.Text)
                Wedding_concert.Print_concert_quotation_HTML_Report(dst)
            Else
                MsgBox("there is no quotation ref to print!", Nothing, Nothing, MsgBoxStyle.Exclamation)

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when a customer code is present; otherwise it just blanks the
    ''' fields.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles btn_new_customer.Click
        If Me.txt_cust_code.Text <> "" Then
            If MsgBox("are you sure want to remove current customer informations?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                Me.txt_cust_code.Text = ""
                Me.txt_cust_name.Text = ""
                Me.txt_mobile.Text = ""

            End If
        Else
            Me.txt_cust_code.Text = ""
            Me.txt_cust_name.Text = ""
            Me.txt_mobile.Text = ""
        End If


    End Sub

    ''' <summary>
    ''' The customer code is filled after Show, into the voucher form's customer box.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim m As New frm_receipt_voucher
        m.Show()
        m.txt_customer.Text = Me.txt_cust_code.Text

    End Sub

    ''' <summary>
    ''' Looks up the customer's account ref for the journal report. When none is found, the report
    ''' loads with whatever txt_acc_ref already holds. Errors are ignored.
    ''' </summary>
    Private Sub lbl_customer_report_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        Try
            Dim xfrm As New frm_account_journal_summary_report
            xfrm.txt_code.Text = Me.txt_cust_code.Text
            xfrm.txt_name.Text = Me.txt_cust_name.Text
            Dim get_acc_ref As String = Nothing
            Dim cn_acc As SqlConnection = GetConnection(60)
            Dim acc_str As String = "select code,acc_ref from cust_master where code=@code"
            Dim acc As New SqlCommand(acc_str, cn_acc)
            acc.CommandType = CommandType.Text
            acc.Parameters.AddWithValue("@code", Me.txt_cust_code.Text)
            Dim dta As New DataTable
            dta.Load(acc.ExecuteReader)
            If dta.Rows.Count > 0 Then
                get_acc_ref = dta.Rows(0)("acc_ref")
            End If
            dta.Dispose()
            acc.Dispose()
            cn_acc.Close()
            cn_acc.Dispose()
            If Not IsNothing(get_acc_ref) Then
                xfrm.txt_acc_ref.Text = get_acc_ref
            End If
            xfrm.Show()
            xfrm.Load_report(xfrm.txt_acc_ref.Text)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txt_insurance_TextChanged(sender As Object, e As EventArgs) Handles txt_insurance.TextChanged
        CalculateTotal()
    End Sub

    Private Sub lbl_insurance_Click(sender As Object, e As EventArgs) Handles lbl_insurance.Click

    End Sub

    ''' <summary>
    ''' Both print buttons are available only while a document ref is shown.
    ''' </summary>
    Private Sub txt_doc_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_doc_ref.TextChanged
        If Me.txt_doc_ref.Text <> "" Then
            Me.btn_print_quotation.Enabled = True
            Me.Button15.Enabled = True
        Else
            Me.btn_print_quotation.Enabled = False
            Me.Button15.Enabled = False
        End If
    End Sub

    Private Sub usr_sales1_Copy_Finished(From_Doc As DataTable, Copied_Rows As List(Of DataRow)) Handles usr_sales1.Copy_Finished
        Try
            Dim q_doc_ref As String = From_Doc.Rows(0)("doc_ref")
            Me.txt_cust_code.Text = From_Doc.Rows(0)("CUST_CODE")
            Me.txt_cust_name.Text = From_Doc.Rows(0)("CUST_NAME")
            Me.txt_mobile.Text = From_Doc.Rows(0)("MOBILE")
            Me.txt_other_ref.Text = q_doc_ref

            Dim dst_doc As New DataSet
            Dim cn As SqlConnection = GetConnection(60)
            Dim sql_stR As String
            sql_stR = "select * from concert_master  where DOC_REF=@doc_ref"
            Dim cmd As New SqlCommand(sql_stR, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            cmd.Parameters.AddWithValue("@doc_ref", q_doc_ref)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_doc, "so_so_HEADER")
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            da.Dispose()

            If dst_doc.Tables(0).Rows.Count > 0 Then
                Dim row As DataRow = dst_doc.Tables(0).Rows(0)
                Me.txt_guest_count.Text = row.Item("guest_count")

                Me.dt_partydate.Value = row.Item("party_date")
                ' Suppliers are set before packages for the same reason as in load_document.
                Me.cmb_halls.SelectedValue = row.Item("hall_code")
                Me.cmb_hall_package.SelectedValue = row.Item("hall_package_code")
                Me.cmb_photographer.SelectedValue = row.Item("photographer_code")
                Me.cmb_photograph_package.SelectedValue = row.Item("photographer_package_code")
                Me.cmb_restaurant.SelectedValue = row.Item("restaurant_code")
                Me.cmb_restaurant_package.SelectedValue = row.Item("restaurant_package_code")
                Me.txt_total_paid.Text = IsNull(row.Item("advance_payment"), 0)
            End If
            CalculateTotal()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Asks whether the party date is already used for the selected hall, passing the current ref
    ''' and "" when no hall is selected. The result drives lbl_alert, which Button10 checks before
    ''' saving.
    ''' </summary>
    Public Sub valid_party_date()
        Dim res As Boolean = Wedding_concert.check_invoice_party_date_is_used(Me.txt_doc_ref.Text, Me.dt_partydate.Value, IsNull(Me.cmb_halls.SelectedValue, ""))
        Me.lbl_alert.Visible = res

    End Sub

    Private Sub dt_partydate_ValueChanged(sender As Object, e As EventArgs) Handles dt_partydate.ValueChanged
        valid_party_date()
    End Sub

    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged

    End Sub
    ''' <summary>
    ''' Reloads the customer whenever the code box loses focus after validation, blanking the name
    ''' and mobile for an unknown code.
    ''' </summary>
    Private Sub txt_cust_code_Validated(sender As Object, e As EventArgs) Handles txt_cust_code.Validated
        Me.Get_Customer_Info(Me.txt_cust_code.Text)

    End Sub

    ''' <summary>
    ''' The cash customer, whose code is the CASH_CUS system parameter, cannot be edited. For
    ''' others, the customer form is shown modally and the fields are refreshed after it closes.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If Me.txt_cust_code.Text <> get_system_parameter_value("CASH_CUS") Then
            Dim xFrm As New Cust
            xFrm.Load_From_Another = True
            xFrm.txt_code.Text = Me.txt_cust_code.Text
            xFrm.Load_Customer_Data(Me.txt_cust_code.Text)
            xFrm.ShowDialog()
            Me.Get_Customer_Info(Me.txt_cust_code.Text)
        Else
            MsgBox("can not edit cash customer information!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub Label20_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub txt_net_amt_TextChanged(sender As Object, e As EventArgs) Handles txt_net_amt.TextChanged

    End Sub

    ''' <summary>
    ''' Delete button, whose availability load_document sets from the status and rights. The form is
    ''' cleared only when Delete_Document reports success.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If usr_sales1.Delete_Document(Me.txt_doc_ref.Text, dst_doc, False) Then
            clear()
        End If

    End Sub
End Class
