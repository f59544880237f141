' Records a customer receipt voucher tied to one of the customer's assets and a rent period, and
' spreads the received amount over the customer's open documents. Picking a customer sets
' txt_customer, whose TextChanged handler runs load_customer_document to fill DataGridView1 from
' dst_documents, then load_info to fill the name and the asset list. The grid's Pay and Select
' cells are kept consistent by DataGridView1_CellValueChanged, which calls Update_Total to refresh
' each row's Balance_Due and the totals in txt_amt and lbl_tot_amount; changing txt_rate rescales
' balances and payments through Rate_Changed. Button10_Click validates with Check_Values and then
' writes the header, detail lines, POS bill settlements, any surplus Credit line, the double-entry
' posting and non-cash PDC rows inside the one transaction held in myTrans, commits, and prints.
Imports System.Data.SqlClient

Public Class ass_assets_receipt_voucher
    ''' <summary>
    ''' Set only inside Button10_Click. Every command of a save, including the posting done by
    ''' LanriDex.Accounts.Transactions.Update_Tran, is enlisted in it, so all the rows of one
    ''' voucher commit or roll back together.
    ''' </summary>
    Private myTrans As SqlTransaction

    ''' <summary>
    ''' Runs two SELECTs as one batch: the first supplies the customer name from cust_master, the
    ''' second lists the customer's assets with a display text made of the asset name followed by
    ''' its area, block, building, road and flat parts.
    ''' </summary>
    Sub load_info()
        Try
            Dim sqlconn_custmoerAll As SqlConnection = Code.GetConnection(60)
            Dim str_customerAll =
            "select * from cust_master where code=@code;" _
        & "select id, (asset_en_name + '>>>' + ('Area:'+  area + ' Block:' + block_no  + ' Building:' + building  + ' Road:' + road  + ' Flat:' + flat)) as name, asset_en_address from  ass_assets_master where cust_code=@code; "

            Dim sqlComm_customerALL As SqlCommand = New SqlCommand(str_customerAll, sqlconn_custmoerAll)
            sqlComm_customerALL.Parameters.AddWithValue("@code", txt_customer.Text)
            Dim ds As New DataSet
            Dim da_customer_all As SqlDataAdapter = New SqlDataAdapter(sqlComm_customerALL)
            ' The adapter names the two result sets "info" and "info1", which is why they are read
            ' below by index 0 and 1 rather than by name.
            da_customer_all.Fill(ds, "info")
            sqlconn_custmoerAll.Dispose()
            ' An unknown code clears the name; the asset combo is still rebound, to an empty table
            ' in that case.
            If ds.Tables(0).Rows.Count > 0 Then
                txt_cust_name.Text = ds.Tables(0).Rows(0).Item("name")
            Else
                txt_cust_name.Text = Nothing
            End If

            ' The id column becomes @assets_id on save, and Button10_Click reads asset_en_address
            ' from the selected row of this same table.
            cmb_assets.DataSource = ds.Tables(1)
            cmb_assets.DisplayMember = "name"
            cmb_assets.ValueMember = "id"

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the customer help list in back-office mode. On OK it writes the code, whose
    ''' TextChanged handler reloads the documents and asset list before the name line runs. The
    ''' currency is reset to the default whether or not a customer was chosen, which in turn resets
    ''' txt_rate and reruns Rate_Changed.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_customer.DoubleClick
        Dim ss As New Cus_List_Help
        ss.Backoffice_mode = True
        ss.BringToFront()

        If ss.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_customer.Text = ss.Selected_Customer.Cells("code").Value
            ' Runs after the reload triggered by the line above, so the dialog's name overrides
            ' the one load_info just read.
            txt_cust_name.Text = ss.Selected_Customer.Cells("name").Value
        End If
        cmb_currency.SelectedValue = Code.Default_Currency_Code
    End Sub

    ''' <summary>
    ''' Holds the open documents shown in DataGridView1. The grid binds to its table "inv", and
    ''' Button2_Click builds its summary report from the same table.
    ''' </summary>
    Private _dst_documents As DataSet = New DataSet
    Public Property dst_documents() As DataSet
        Get
            Return _dst_documents
        End Get
        Set(value As DataSet)
            _dst_documents = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one batch of four queries, each returning the same eleven columns in the same order,
    ''' so their results can be merged into one grid table: posted invoices with an open amount,
    ''' unused customer credit from earlier receipt vouchers, posted sales returns, and POS bills
    ''' charged to the customer's account.
    ''' </summary>
    Public Sub load_customer_document(custcode As String)
        Try
            dst_documents = New DataSet
            Dim sqlconn As SqlConnection
            sqlconn = Code.GetConnection(60)
            Dim str As String
            ' Invoice amounts are base_amt*rate. Paid sums receipt detail lines against this
            ' invoice whose status is 'P', with a NULL status counted as 'P'. Due_date is only a
            ' placeholder that is filled in on the client, and Pay is typed with the default
            ' currency's decimals so the editable column gets a decimal type.
            str = "select doc_type,doc_ref,branch_code,doc_date,(select dayys from nl_PayTerm where code=term_code) as term,convert(datetime,0) as Due_date,(base_amt*rate) as Local_Amt ,(base_amt*rate) as tran_amt,(select isnull(sum(amount),0) from acc_receipt_voucher_details where collect_from_doc_ref=so_IN_header.doc_ref and isnull(acc_receipt_voucher_details.status,'P')='P') as Paid,0.0 as Balance_Due,convert(decimal(18," & Code.Default_Currency_Decimal & "),0) as Pay " & _
                           " from so_IN_header where  doc_type in ('IN') " & _
                           " and isnull(so_IN_header.status,'O') = 'P'"

            ' Keeps only invoices with something still unpaid: an invoice of 100 with 40 received
            ' remains (60 open), while one of 100 with 100 received is dropped.
            str = str & " and ((base_amt*rate)- isnull((select sum(amount) from acc_receipt_voucher_details where collect_from_doc_ref=so_IN_header.doc_ref and  isnull(acc_receipt_voucher_details.status,'P')='P'),0)) > 0   " & _
                        "  and  cust_code=@custcode order by doc_date ;"
            ' Second set: credit held for the customer, read from receipt detail lines whose type
            ' and source reference are both 'Credit', which is how Button10_Click stores a
            ' surplus. The amount is negated so credit shows as a negative Local_Amt, and Paid
            ' sums detail lines that name this voucher's doc_ref as their source, meaning credit
            ' that has already been consumed.
            str = str & "SELECT  acc_receipt_voucher_details.collect_from_doc_type as doc_type,acc_receipt_voucher_header.doc_ref,acc_receipt_voucher_header.branch_code, acc_receipt_voucher_header.doc_date ,0 AS term, acc_receipt_voucher_header.doc_date AS Due_date , " & _
                         " acc_receipt_voucher_details.amount *-1 as Local_Amt, acc_receipt_voucher_details.amount *-1 as tran_amt, " & _
                         " isnull((select isnull(sum(amount),0) from  acc_receipt_voucher_details where  acc_receipt_voucher_details.collect_from_doc_ref=acc_receipt_voucher_header.doc_ref),0) as Paid, " & _
                         " convert(decimal(18,3),0)        AS Balance_Due, convert(decimal(18,3),0) AS Pay" & _
                         " FROM    acc_receipt_voucher_details INNER JOIN        " & _
                         " acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref 		WHERE acc_receipt_voucher_details.collect_from_doc_type ='Credit'  					" & _
                        "  and  (acc_receipt_voucher_header.cust_code=@custcode) and (acc_receipt_voucher_details.collect_from_doc_ref = 'Credit') "
            ' Drops credit lines whose consumed total equals the negated amount, so only credit
            ' with something left to use is shown.
            str = str & " and (isnull((select isnull(sum(amount),0) from  acc_receipt_voucher_details where acc_receipt_voucher_details.collect_from_doc_ref=acc_receipt_voucher_header.doc_ref and isnull(acc_receipt_voucher_details.status,'P') = 'P'),0) <> (acc_receipt_voucher_details.amount *-1) )"

            str = str & " and isnull(acc_receipt_voucher_header.status,'P')='P' order by doc_date ;"

            ' Third set: posted sales returns, with amounts negated so they carry a negative
            ' balance. Paid counts only detail lines whose voucher header is in status 'P'.
            str = str & "select doc_type,doc_ref,branch_code,doc_date,(select dayys from nl_PayTerm where code=term_code) as term,convert(datetime,0) as Due_date,(base_amt*rate*-1) as Local_Amt ,(base_amt*rate*-1) as tran_amt,isnull((SELECT        SUM(acc_receipt_voucher_details.amount)  FROM            acc_receipt_voucher_details INNER JOIN                          acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref where isnull(acc_receipt_voucher_header.status,'P')='P' and acc_receipt_voucher_details.collect_from_doc_ref=so_in_header.doc_ref),0) as Paid,0.0 as Balance_Due,convert(decimal(18," & Code.Default_Currency_Decimal & "),0) as Pay " & _
                           " from so_IN_header where  doc_type in ('SR')  and isnull(so_in_header.status,'O') = 'P' "

            ' Keeps returns whose negated amount less the posted receipt lines is still below
            ' zero, so only returns with value left to settle appear.
            str = str & " and ((base_amt*rate*-1)- (select isnull(sum(amount),0) from acc_receipt_voucher_details where collect_from_doc_ref=so_IN_header.doc_ref and isnull(acc_receipt_voucher_details.status,'P')='P') ) < 0 " & _
                        "  and  cust_code=@custcode order by doc_date ;"

            ' A table variable shaped like the other three results, so the POS bills come back
            ' with the same columns.
            str = str & "declare @credit	table (doc_type varchar(50) ,doc_ref varchar(50),branch_code varchar(50),doc_date datetime,term int,Due_date datetime,Local_Amt decimal(18,3),tran_amt decimal(18,3),  Paid decimal(18,3),Balance_Due decimal(18,3),Pay  decimal(18,3)  ) ;"
            ' Sums the customer-account payments of each POS bill, grouped per bill, branch and
            ' sale date. The term comes from the customer's Payterm, and Paid comes from the
            ' CUST_TRAN_DETAILS rows that Button10_Click writes for settled BILL rows.
            str = str & "insert into @credit select 'BILL' as doc_type ,convert(varchar(50),bill_no) as doc_ref,pos_bill_payment.branch_code, pos_bill_payment.sales_date as doc_date , (select dayys from nl_PayTerm where code= (select Payterm  from cust_master where code=card_no)) as term,convert(datetime,'') as Due_date,sum(paymentgiven) as Local_Amt, sum(paymentgiven) as tran_amt,(select sum(amt) from CUST_TRAN_DETAILS where CUST_TRAN_DETAILS.bill_no=pos_bill_payment.bill_no and CUST_TRAN_DETAILS.branch_code=pos_bill_payment.branch_code) as Paid,0.0 as Balance_Due, convert(decimal(18,3),0) as Pay  from pos_bill_payment  where paymodetype='O' and paymode='CUS' and card_no = @custcode    group by card_no,bill_no,sales_date,branch_code;  "
            ' Balance_Due is computed while Paid may still be NULL, which is why isnull is used
            ' there, before NULL Paid values are set to 0. Only bills with a positive balance are
            ' returned.
            str = str & "update @credit set Balance_Due = Local_Amt-isnull(Paid,0);update @credit  set Paid=0 where Paid is null;select * from @credit where Balance_Due>0;"

            Dim CMd As SqlCommand
            CMd = New SqlCommand(str, sqlconn)
            ' A Nothing code is sent as an empty string, so no rows match and the grid comes back
            ' empty.
            CMd.Parameters.AddWithValue("@custcode", If(custcode, ""))
            Dim da_invoice As SqlDataAdapter
            da_invoice = New SqlDataAdapter(CMd)
            ' The four result sets arrive as tables inv, inv1, inv2 and inv3. Only "inv" is bound
            ' to the grid, so the other three are merged into it.
            da_invoice.Fill(dst_documents, "inv")
            ' No primary key is defined on these tables, so Merge appends the rows and matches
            ' columns by name; the matching column lists are what make this work.
            dst_documents.Tables(0).Merge(dst_documents.Tables(1), True)
            dst_documents.Tables(0).Merge(dst_documents.Tables(2), True)
            dst_documents.Tables(0).Merge(dst_documents.Tables(3), True)
            ' Added after Fill, so every row's Select starts as DBNull. Readers of this column
            ' pass it through mycon.IsNull before comparing it with True or False.
            dst_documents.Tables(0).Columns.Add("Select", GetType(Boolean))
            dst_documents.AcceptChanges()
            DataGridView1.DataMember = "inv"
            DataGridView1.DataSource = dst_documents
            Dim col As DataGridViewColumn
            ' Locks every column first, then reopens only Pay and Select below, so the user can
            ' edit nothing else.
            For Each col In DataGridView1.Columns
                col.ReadOnly = True
            Next
            ' Due_date = doc_date plus term days, with a missing term counted as 0: a document
            ' dated the 1st with a 30-day term falls due on the 31st. Set_Amount sorts by this
            ' column.
            For Each r As DataRow In dst_documents.Tables(0).Rows
                r("Due_date") = DateAdd(DateInterval.Day, mycon.IsNull(r("term"), 0), r("doc_date"))
            Next
            DataGridView1.Columns("tran_amt").DefaultCellStyle.Format = Code.Currency_Format
            DataGridView1.Columns("Paid").DefaultCellStyle.Format = Code.Currency_Format
            DataGridView1.Columns("Balance_Due").DefaultCellStyle.Format = Code.Currency_Format
            DataGridView1.Columns("Local_Amt").DefaultCellStyle.Format = Code.Currency_Format
            DataGridView1.Columns("Pay").DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
            DataGridView1.Columns("Pay").ReadOnly = False
            DataGridView1.Columns("term").Visible = False
            DataGridView1.Columns("Select").ReadOnly = False


            DataGridView1.Invalidate()
            DataGridView1.EndEdit()
            dst_documents.AcceptChanges()


            ' ClearAllPools empties every connection pool in the process, not just the pool of
            ' this connection.
            SqlConnection.ClearAllPools()
            sqlconn.Close()
            sqlconn.Dispose()
            CMd.Dispose()
            ' The queries return 0.0 as Balance_Due for invoices, credit and returns, so the
            ' per-row balances and the totals are filled in here using the current rate.
            Update_Total()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' For each row, sets Balance_Due to (Local_Amt - Paid) times the rate, and sets it to 0 when
    ''' the remainder's sign has flipped. It then puts the sum of Pay over all rows into txt_amt,
    ''' and the sum of Balance_Due over the rows that are not Credit into lbl_tot_amount.
    ''' </summary>
    Public Sub Update_Total()
        Dim paytotal As Decimal
        Dim balancetotal As Decimal
        Dim exchangerate As Double = mycon.IsNull(txt_rate.Text, 0)
        For Each r As DataGridViewRow In DataGridView1.Rows
            ' Positive documents such as invoices and bills keep only a positive remainder: Local
            ' 100 and Paid 40 at rate 1 gives 60, while Paid 120 gives 0. Negative documents such
            ' as credit and returns keep only a negative remainder, so -50 with nothing paid stays
            ' -50.
            If mycon.IsNull(r.Cells("Local_Amt").Value, 0) > 0 Then
                If mycon.IsNull(r.Cells("Local_Amt").Value, 0) - mycon.IsNull(r.Cells("Paid").Value, 0) > 0 Then
                    ' The balance is stored as text formatted with Code.Currency_Format, and later
                    ' readers convert it back through CDec or mycon.IsNull.
                    r.Cells("Balance_Due").Value = Format((mycon.IsNull(r.Cells("Local_Amt").Value, 0) - mycon.IsNull(r.Cells("Paid").Value, 0)) * exchangerate, Code.Currency_Format)
                Else
                    r.Cells("Balance_Due").Value = 0
                End If
            Else
                If mycon.IsNull(r.Cells("Local_Amt").Value, 0) - mycon.IsNull(r.Cells("Paid").Value, 0) < 0 Then
                    r.Cells("Balance_Due").Value = Format((mycon.IsNull(r.Cells("Local_Amt").Value, 0) - mycon.IsNull(r.Cells("Paid").Value, 0)) * exchangerate, Code.Currency_Format)
                Else
                    r.Cells("Balance_Due").Value = 0
                End If
            End If
            ' Credit rows add their Pay, which is usually negative, to the paid total, but their
            ' balance is left out of the due total. Return rows are included, so their negative
            ' balance lowers lbl_tot_amount.
            If mycon.IsNull(r.Cells("doc_type").Value, "") <> "Credit" Then
                paytotal = paytotal + mycon.IsNull(r.Cells("Pay").Value, 0)
                balancetotal = balancetotal + r.Cells("Balance_Due").Value
            Else
                paytotal = paytotal + mycon.IsNull(r.Cells("Pay").Value, 0)
            End If

        Next
        ' Writing txt_amt raises its TextChanged, but that handler acts only while the box has
        ' focus, so this update does not reset the grid.
        txt_amt.Text = Format(paytotal, Code.Currency_Format)
        lbl_tot_amount.Text = Format(balancetotal, Code.Currency_Format)
    End Sub
    ''' <summary>
    ''' Each keystroke in the customer code reloads the documents first and then the name and
    ''' assets.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles txt_customer.TextChanged
        load_customer_document(txt_customer.Text)
        load_info()
    End Sub

    ''' <summary>
    ''' Filled by Load_Customer_Details. Within this form only the name column is read from it.
    ''' </summary>
    Private _dst_cust As DataSet = New DataSet
    Public Property dst_cust() As DataSet
        Get
            Return _dst_cust
        End Get
        Set(value As DataSet)
            _dst_cust = value
        End Set
    End Property

    ''' <summary>
    ''' Reads one cust_master row with its price-list name and its account balance. It runs on Shown
    ''' for whatever code is already in txt_customer and updates only the displayed name.
    ''' </summary>
    Public Sub Load_Customer_Details(custcode As String)
        Try
            dst_cust = New DataSet
            Dim sqlconn As SqlConnection
            sqlconn = Code.GetConnection(60)
            Dim str As String
            str = "select code,name,mobile,price_list,(select name  from  so_sales where price_code=price_list) as price_name,acc_ref ,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master where code = @code"
            Dim CMd As SqlCommand
            CMd = New SqlCommand(str, sqlconn)
            CMd.Parameters.AddWithValue("@code", If(custcode, ""))
            Dim da As SqlDataAdapter
            da = New SqlDataAdapter(CMd)
            da.Fill(dst_cust, "cust_master")
            sqlconn.Dispose()
            If Not IsNothing(dst_cust) Then
                If dst_cust.Tables(0).Rows.Count > 0 Then
                    txt_cust_name.Text = dst_cust.Tables(0).Rows(0).Item("name")
                Else
                    txt_cust_name.Text = ""

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TextBox4_Validated(sender As Object, e As EventArgs) Handles txt_customer.Validated
    End Sub
    ''' <summary>
    ''' Resets the header for a new voucher. Setting the rate to 1 reruns Rate_Changed, and emptying
    ''' the customer code reloads an empty grid and asset list. Re-enabling Button10 allows the next
    ''' save, after a successful save disabled it.
    ''' </summary>
    Public Sub clear()
        CheckBox1.Checked = False
        txt_doc_ref.Text = ""
        txt_customer.Text = ""
        txt_cust_name.Text = ""
        txt_cheques_ref.Text = ""
        txt_rate.Text = 1
        txt_note.Text = ""
        txt_amt.Text = 0
        dt_doc.Value = Now

        Button10.Enabled = True
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clear()
    End Sub

    ''' <summary>
    ''' Binds every curr_master row to cmb_currency, whose rate column is copied into txt_rate when
    ''' the selection changes.
    ''' </summary>
    Public Sub load_currency()
        Try


            Dim sqlConn As SqlConnection
            sqlConn = mycon.Get_Connection()
            Dim loaddata As New DataSet
            Dim str As String
            str = "select * from curr_master;"

            Dim CMD As SqlCommand
            CMD = New SqlCommand(str, sqlConn)
            CMD.CommandType = CommandType.Text
            Dim da As SqlDataAdapter
            da = New SqlDataAdapter(CMD)

            ' Fill opens a closed connection and closes it again afterwards, but leaves an already
            ' open one open, which is why the state is checked before closing.
            da.Fill(loaddata, "curr_master")
            If Not IsNothing(sqlConn) Then
                If sqlConn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    sqlConn.Close()
                End If
                sqlConn.Dispose()
            End If
            CMD.Dispose()
            da.Dispose()

            cmb_currency.DataSource = loaddata.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            If loaddata.Tables(0).Rows.Count > 0 Then
                ' Choosing the first currency raises SelectedValueChanged, which copies that
                ' currency's rate. The Load handler then switches to the default currency.
                cmb_currency.SelectedIndex = 0
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Setting cmb_type's index raises its SelectedIndexChanged, which loads the cash or bank
    ''' sources before the currencies and the default currency are set.
    ''' </summary>
    Private Sub frm_payment_voucher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmb_type.SelectedIndex = 0
        load_currency()
        cmb_currency.SelectedValue = Code.Default_Currency_Code
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Recomputes Balance_Due for every row as (Local_Amt - Paid) times the new rate, without the
    ''' sign checks of Update_Total, and totals every row into lbl_tot_amount, Credit rows included.
    ''' A positive Pay is scaled by the same ratio: balance 60 with Pay 30 at rate 1 becomes balance
    ''' 120 at rate 2, and Pay becomes 120 / 60 * 30 = 60.
    ''' </summary>
    Public Sub Rate_Changed()
        lbl_tot_amount.Text = 0
        If IsNumeric(mycon.IsNull(txt_rate.Text, 0)) Then
            For Each r As DataGridViewRow In DataGridView1.Rows
                ' Captured before the cell is overwritten, so the scaling ratio compares the new
                ' balance with the old one.
                Dim oldBalance As Decimal = CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0))
                r.Cells("Balance_Due").Value = (r.Cells("Local_Amt").Value - r.Cells("Paid").Value) * CDbl(mycon.IsNull(txt_rate.Text, 0))
                lbl_tot_amount.Text = CDbl(mycon.IsNull(lbl_tot_amount.Text, 0)) + mycon.IsNull(r.Cells("Balance_Due").Value, 0)
                If mycon.IsNull(r.Cells("Pay").Value, 0) > 0 AndAlso oldBalance <> 0 Then
                    r.Cells("Pay").Value = CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0)) / oldBalance * CDec(mycon.IsNull(r.Cells("Pay").Value, 0))
                End If
            Next
        Else
            ' Writing 1 raises txt_rate's TextChanged again, so this method reruns once with rate
            ' 1.
            txt_rate.Text = 1
        End If
    End Sub

    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged

        If Not IsNothing(cmb_currency.SelectedItem) Then
            ' The selected item is the bound currency row, and its rate replaces txt_rate, which
            ' reruns Rate_Changed.
            txt_rate.Text = cmb_currency.SelectedItem("rate")
        End If

    End Sub

    ''' <summary>
    ''' Acts as select-all. Moving the current cell to the first cell commits any pending cell edit
    ''' before the bulk change. Rows are ticked or unticked only when the user clicked the box, so
    ''' the programmatic reset in txt_amount_TextChanged changes nothing in the grid. Each Select
    ''' change raises CellValueChanged, which sets Pay to the full balance or to 0.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If DataGridView1.Rows.Count > 0 Then
            DataGridView1.CurrentCell = DataGridView1(0, 0)
            If CheckBox1.Focused Then
                For Each r As DataGridViewRow In DataGridView1.Rows
                    r.Cells("Select").Value = CheckBox1.Checked
                Next
            End If

            DataGridView1.EndEdit()
            DataGridView1.RefreshEdit()

        End If
    End Sub

    ''' <summary>
    ''' Spreads the amount vl over non-Credit rows, earliest due date first. With 100 over balances
    ''' of 60, 30 and 50, the rows get 60, 30 and 10, and every later row gets 0.
    ''' </summary>
    Public Sub Set_Amount(ByVal vl As Decimal)
        If DataGridView1.Columns.Count > 0 Then
            DataGridView1.Sort(DataGridView1.Columns("Due_date"), System.ComponentModel.ListSortDirection.Ascending)
            Dim remindamount As Decimal = vl
            For Each r As DataGridViewRow In DataGridView1.Rows
                ' Credit rows are skipped, and their Pay is left as it was.
                If r.Cells("doc_type").Value = "Credit" Then
                Else
                    If remindamount = 0 Then
                        r.Cells("Pay").Value = 0
                    Else
                        ' Rows with a negative balance keep their existing Pay. The subtraction
                        ' below still takes that Pay from the amount left to spread.
                        If CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0)) < 0 Then
                        ElseIf remindamount <= CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0)) AndAlso remindamount > 0 Then
                            r.Cells("Pay").Value = Format(remindamount, Code.Currency_Format)
                        Else
                            r.Cells("Pay").Value = Format(mycon.IsNull(r.Cells("Balance_Due").Value, 0), Code.Currency_Format)

                        End If
                        ' Reads back the Pay just written, which may be formatted text, to reduce
                        ' the amount left to spread.
                        remindamount = remindamount - mycon.IsNull(r.Cells("Pay").Value, 0)
                    End If
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Sums Pay only over ticked rows, so a row with a Pay but no tick is left out, and ticked
    ''' Credit rows add their negative Pay. Button10_Click writes detail lines for these same rows.
    ''' </summary>
    Public Function Get_Total_Amount_Selected_To_Pay() As Decimal
        Dim linePay As Decimal = 0
        For Each r As DataGridViewRow In DataGridView1.Rows
            If mycon.IsNull(r.Cells("Select").Value, 0) = True Then
                linePay = linePay + CDec(mycon.IsNull(r.Cells("Pay").Value, 0))
            End If
        Next
        Return linePay
    End Function

    ''' <summary>
    ''' Acts only while the user is typing in the amount box. A numeric amount clears every
    ''' selection and payment, so the rows must be chosen again. Non-numeric text runs
    ''' Set_Amount(0), which zeroes Pay on every non-Credit row. CellValueChanged ignores these
    ''' changes because txt_amt has focus.
    ''' </summary>
    Private Sub txt_amount_TextChanged(sender As Object, e As EventArgs) Handles txt_amt.TextChanged
        If txt_amt.Focused Then
            If IsNumeric(txt_amt.Text) Then
                For Each r As DataGridViewRow In DataGridView1.Rows
                    r.Cells("Select").Value = False
                    r.Cells("Pay").Value = 0
                Next
                CheckBox1.Checked = False
            Else
                Call Set_Amount(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which shows a message and focuses
    ''' the field: customer, asset, rate (present, numeric, above zero), amount (present, numeric),
    ''' then zero amount against zero due, any surplus, and the cheque reference.
    ''' </summary>
    Public Function Check_Values() As Boolean
        If txt_cust_name.Text = "" Then
            MsgBox("Please,choose customer!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' A missing customer opens the help list right away so one can be picked.
            TextBox4_DoubleClick(Me, New EventArgs)
            Return False
        End If
        If IsNothing(cmb_assets.SelectedValue) OrElse IsDBNull(cmb_assets.SelectedValue) Then
            MsgBox("Please,select assets !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        If mycon.IsNull(txt_rate.Text, "") = "" Then
            MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_rate.Focus()
            Return False
        End If
        If IsNumeric(txt_rate.Text) = False Then
            MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_rate.Focus()
            Return False
        End If
        If mycon.IsNull(txt_rate.Text, 0) <= 0 Then
            MsgBox("please,enter currency rate numeric value and more than Zero.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_rate.Focus()
            Return False
        End If

        If mycon.IsNull(txt_amt.Text, "") = "" Then
            MsgBox("please,enter amount numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If

        If IsNumeric(txt_amt.Text) = False Then
            MsgBox("please,enter amount numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If


        ' Rejects a voucher when both the entered amount and the due total are 0.
        If CDec(mycon.IsNull(txt_amt.Text, 0)) = 0 AndAlso CDec(mycon.IsNull(lbl_tot_amount.Text, 0)) = 0 Then
            MsgBox("Can not continue this amount.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If

        If CDec(mycon.IsNull(txt_amt.Text, 0)) = 0 AndAlso CDec(mycon.IsNull(lbl_tot_amount.Text, 0)) = 0 AndAlso Get_Paid_From_Credit() Then
            MsgBox("Can not continue this amount.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If

        ' The surplus c is the entered amount less the Pay of ticked rows: 150 entered against 100
        ' selected leaves 50. Button10_Click saves that surplus as a Credit detail line, so the
        ' user must confirm it here.
        Dim paidfromCredit As Decimal = Get_Paid_From_Credit()
        Dim PayFromDueAmount As Decimal = Get_Total_Amount_Selected_To_Pay()
        Dim c As Decimal = CDec(mycon.IsNull(txt_amt.Text, 0)) - PayFromDueAmount

        If c > 0 Then
            ' A due total of 0 asks about raising the customer's account, and a positive due total
            ' asks about saving the surplus as credit. A negative due total matches neither case,
            ' so no question is asked.
            Select Case CDec(mycon.IsNull(lbl_tot_amount.Text, 0))
                Case 0
                    If MsgBox("Do you want continue and increase customer account by amount " & c & " ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
                        Return False
                    End If
                Case Is > 0
                    If MsgBox("Your collection amount more than customer due amount,do you want continue and saving credit customer by amount " & c & "?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
                        Return False
                    End If
            End Select


        End If

        ' Index 1 of cmb_type requires a cheque reference. The check is by position, not by the
        ' text of the entry.
        If Me.cmb_type.SelectedIndex = 1 Then
            If Me.txt_cheques_ref.Text = "" Then
                MsgBox("please,enter Cheques ref.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cheques_ref.Focus()
                Return False
            End If
        End If

        Return True
    End Function


    Public Function SLQ_Update_acc_receipt_voucher_header() As String
        Dim str As String
        ' str starts as Nothing, which VB string concatenation treats as an empty string.
        str = str & "declare @counter int;declare @currentdate  datetime;"
        str = str & "set @currentdate = (select getdate());"
        str = str & "set @counter  = (select count(doc_ref) from acc_receipt_voucher_header where doc_ref=@doc_ref); "
        str = str & "if @counter > 0 begin    update  acc_receipt_voucher_header set rent_period=@rent_period,method_name=@method_name,pay_mode=@pay_mode,doc_date=@doc_date, cust_code=@cust_code, cust_name=@cust_name, collect_method=@collect_method, rate=@rate, amount=@amount, ref_no=@ref_no, ref_date=@ref_date, bank_name=@bank_name, note=@note,foriegn_tran_amt=@foriegn_tran_amt,branch_code=@branch_code,assets_id=@assets_id ,assets_address=@assets_address where doc_ref=@doc_ref     end;"
        str = str & "if @counter = 0 begin  insert into acc_receipt_voucher_header (pay_mode,doc_ref, doc_date, cust_code, cust_name, collect_method, rate, amount, ref_no, ref_date, bank_name, note,modify_date,foriegn_tran_amt,method_name,branch_code,status,assets_id,assets_address,rent_period) values (@pay_mode,@doc_ref, @doc_date, @cust_code, @cust_name, @collect_method, @rate, @amount, @ref_no, @ref_date, @bank_name, @note,@currentdate,@foriegn_tran_amt,@method_name,@branch_code,'P',@assets_id,@assets_address,@rent_period)   end ;"
        Return str
    End Function

    ''' <summary>
    ''' Saves the voucher. Every grid amount is in the voucher currency and is divided by the rate
    ''' before it is stored: a Pay of 60 at rate 2 is stored as 30, while the foriegn_tran_amt
    ''' columns keep the entered figure.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If IsNumeric(txt_amt.Text) = False Then
            MsgBox("Please,enter amount", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If Not Check_Values() Then Exit Sub

        Dim daterate As Double = mycon.IsNull(txt_rate.Text, 0)
        Dim doc_ref As String
        ' A voucher number already on screen means the existing voucher is rewritten instead of a
        ' new one being created.
        If txt_doc_ref.Text <> "" Then
            doc_ref = txt_doc_ref.Text
        End If
        Dim sqlConnlocal As SqlConnection = Code.GetConnection(60)
        Dim sqlComm As SqlCommand = sqlConnlocal.CreateCommand
        sqlComm.CommandType = CommandType.StoredProcedure
        ' From here on, every command on sqlComm runs inside myTrans, so the commit at the end is
        ' the single point at which the header, detail lines, POS settlements and posting become
        ' permanent.
        myTrans = sqlConnlocal.BeginTransaction
        sqlComm.Connection = sqlConnlocal
        sqlComm.Transaction = myTrans
        Try


            If txt_doc_ref.Text = "" Then
                ' Code.Auto_Generate is given the transactional command and the "RV" prefix to
                ' produce the new voucher number.
                doc_ref = Code.Auto_Generate(sqlComm, "RV")
            End If

            sqlComm.Parameters.Clear()
            sqlComm.CommandType = CommandType.Text
            sqlComm.CommandText = SLQ_Update_acc_receipt_voucher_header()
            sqlComm.Parameters.AddWithValue("@doc_ref", doc_ref)
            sqlComm.Parameters.AddWithValue("@doc_date", Format(dt_doc.Value, Code.GlobalDatedFromat))
            sqlComm.Parameters.AddWithValue("@cust_code", txt_customer.Text)
            sqlComm.Parameters.AddWithValue("@collect_method", cmb_source.SelectedValue)
            sqlComm.Parameters.AddWithValue("@rate", daterate)
            ' @amount is the entered amount divided by the rate, while @foriegn_tran_amt keeps the
            ' entered figure unchanged.
            sqlComm.Parameters.AddWithValue("@amount", CDbl(mycon.IsNull(txt_amt.Text, 0)) / daterate)
            sqlComm.Parameters.AddWithValue("@ref_no", Me.txt_cheques_ref.Text)
            sqlComm.Parameters.AddWithValue("@ref_date", Format(dt_cheque_date.Value, Code.GlobalDatedFromat))
            sqlComm.Parameters.AddWithValue("@bank_name", "")
            sqlComm.Parameters.AddWithValue("@note", txt_note.Text)
            sqlComm.Parameters.AddWithValue("@cust_name", txt_cust_name.Text)
            sqlComm.Parameters.AddWithValue("@foriegn_tran_amt", CDec(txt_amt.Text))
            sqlComm.Parameters.AddWithValue("@pay_mode", cmb_type.Text)
            sqlComm.Parameters.AddWithValue("@method_name", cmb_currency.Text)
            sqlComm.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
            sqlComm.Parameters.AddWithValue("@assets_id", cmb_assets.SelectedValue)
            sqlComm.Parameters.AddWithValue("@assets_address", cmb_assets.SelectedItem("asset_en_address"))
            ' The rent period is stored as text in the date picker's own CustomFormat.
            sqlComm.Parameters.AddWithValue("@rent_period", Format(dt_period.Value, dt_period.CustomFormat))
            sqlComm.ExecuteNonQuery()

            sqlComm.Parameters.Clear()
            sqlComm.CommandType = CommandType.Text
            ' The existing detail lines are removed and written again, so saving an existing
            ' voucher replaces its lines rather than adding to them.
            sqlComm.CommandText = "delete acc_receipt_voucher_details where doc_ref=@doc_ref;"
            sqlComm.Parameters.AddWithValue("@doc_ref", doc_ref)
            sqlComm.ExecuteNonQuery()

            ' Writes a line only for rows that have a nonzero Pay and are ticked, the same filter
            ' as Get_Total_Amount_Selected_To_Pay, so the surplus computed after the loop matches
            ' the lines written here.
            For Each r As DataGridViewRow In DataGridView1.Rows
                If mycon.IsNull(r.Cells("Pay").Value, 0) = 0 Then
                    Continue For
                End If
                If mycon.IsNull(r.Cells("Select").Value, 0) = False Then
                    Continue For
                End If

                sqlComm.Parameters.Clear()
                sqlComm.CommandType = CommandType.Text
                sqlComm.CommandText = "insert into acc_receipt_voucher_details (doc_ref, collect_from_doc_ref, amount, collect_from_doc_type,doc_amt_due,rate,doc_tran_amt,foriegn_tran_amt,status,branch_code) values (@doc_ref, @collect_from_doc_ref, @amount, @collect_from_doc_type,@doc_amt_due,@rate,@doc_tran_amt,@foriegn_tran_amt,'P',@branch_code)"
                sqlComm.Parameters.AddWithValue("@doc_ref", doc_ref)
                sqlComm.Parameters.AddWithValue("@collect_from_doc_ref", r.Cells("doc_ref").Value)
                sqlComm.Parameters.AddWithValue("@amount", r.Cells("Pay").Value / daterate)
                sqlComm.Parameters.AddWithValue("@collect_from_doc_type", r.Cells("doc_type").Value)
                ' The amount still due after this receipt, in document terms: Local 100, Paid 40
                ' and Pay 60 at rate 2 gives (100 - 40) - 30 = 30.
                sqlComm.Parameters.AddWithValue("@doc_amt_due", (r.Cells("Local_Amt").Value - r.Cells("Paid").Value) - (r.Cells("Pay").Value / daterate))
                sqlComm.Parameters.AddWithValue("@rate", daterate)
                sqlComm.Parameters.AddWithValue("@doc_tran_amt", r.Cells("Local_Amt").Value)
                sqlComm.Parameters.AddWithValue("@foriegn_tran_amt", r.Cells("Pay").Value)
                sqlComm.Parameters.AddWithValue("@branch_code", r.Cells("branch_code").Value)
                sqlComm.ExecuteNonQuery()
                ' POS bills are also settled in the customer ledger: a CUST_TRAN receipt row, a
                ' reduction of the CUST_STAT credit, and a CUST_TRAN_DETAILS row, which the bill
                ' query of load_customer_document later reads as Paid.
                If r.Cells("doc_type").Value = "BILL" Then
                    Dim str As String = "insert into CUST_TRAN (shift_id, code, name, amt_to_pay, amt, bal,branch_code) values (@shift_id, @code, @name, @amt_to_pay, @amt, (@amt_to_pay-@amt),@branch_code)"
                    str = str & "update CUST_STAT set cridit=(cridit-@amt),modifiy_date=(getdate()) where code=@code"
                    sqlComm.CommandText = str
                    sqlComm.Parameters.Clear()
                    sqlComm.CommandType = CommandType.Text
                    sqlComm.Parameters.AddWithValue("@code", txt_customer.Text)
                    sqlComm.Parameters.AddWithValue("@name", txt_cust_name.Text)
                    sqlComm.Parameters.AddWithValue("@amt_to_pay", r.Cells("Pay").Value / daterate)
                    sqlComm.Parameters.AddWithValue("@amt", (r.Cells("Pay").Value / daterate))
                    sqlComm.Parameters.AddWithValue("@shift_id", 0)
                    sqlComm.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
                    sqlComm.ExecuteNonQuery()

                    sqlComm.Parameters.Clear()
                    sqlComm.CommandType = CommandType.Text
                    ' The customer's highest receipt number, read inside the same transaction, is
                    ' used as the number of the CUST_TRAN row just inserted and links the bill
                    ' detail to it.
                    sqlComm.CommandText = "(select max(recipt_no) from CUST_TRAN where code=@code)"
                    sqlComm.Parameters.AddWithValue("@code", txt_customer.Text)
                    Dim reader2 As SqlDataReader = sqlComm.ExecuteReader
                    Dim maxreciept_no As Integer
                    If reader2.HasRows Then
                        reader2.Read()
                        maxreciept_no = reader2(0)
                    End If
                    ' The reader is closed before the next command runs on the same connection.
                    reader2.Close()
                    reader2.Dispose()
                    sqlComm.CommandText = "insert into CUST_TRAN_DETAILS (recipt_no, cust_code, bill_no, amt, balance,branch_code) values (@recipt_no, @cust_code, @bill_no, @amt, @balance,@branch_code)"
                    sqlComm.Parameters.Clear()
                    sqlComm.CommandType = CommandType.Text
                    sqlComm.Parameters.AddWithValue("@recipt_no", maxreciept_no)
                    sqlComm.Parameters.AddWithValue("@bill_no", r.Cells("doc_ref").Value)
                    sqlComm.Parameters.AddWithValue("@cust_code", txt_customer.Text)
                    sqlComm.Parameters.AddWithValue("@amt", r.Cells("Pay").Value / daterate)
                    ' Records the bill's balance as it stood before this payment, converted by the
                    ' rate.
                    sqlComm.Parameters.AddWithValue("@balance", r.Cells("Balance_Due").Value / daterate)
                    sqlComm.Parameters.AddWithValue("@branch_code", r.Cells("branch_code").Value)
                    sqlComm.ExecuteNonQuery()
                End If
            Next
            Dim paidfromCredit As Decimal = Get_Paid_From_Credit()
            Dim PayFromDueAmount As Decimal = mycon.IsNull(Get_Total_Amount_Selected_To_Pay, 0)
            Dim totalAmount As Decimal = mycon.IsNull(txt_amt.Text, 0)
            ' Uses the same surplus formula as Check_Values: 150 entered less 100 selected gives
            ' 50, which is saved as one Credit line. That line is what the credit query of
            ' load_customer_document later offers back to the customer.
            Dim differentAmount As Decimal = totalAmount - PayFromDueAmount

            If differentAmount > 0 Then
                sqlComm.Parameters.Clear()
                sqlComm.CommandType = CommandType.Text
                ' No status is written here, and the load queries treat a NULL status as 'P'.
                sqlComm.CommandText = "insert into acc_receipt_voucher_details (doc_ref, collect_from_doc_ref, amount, collect_from_doc_type,doc_amt_due,rate,doc_tran_amt,foriegn_tran_amt) values (@doc_ref, @collect_from_doc_ref, @amount, @collect_from_doc_type,@doc_amt_due,@rate,@doc_tran_amt,@foriegn_tran_amt)"
                sqlComm.Parameters.AddWithValue("@doc_ref", doc_ref)
                sqlComm.Parameters.AddWithValue("@collect_from_doc_ref", "Credit")
                sqlComm.Parameters.AddWithValue("@amount", differentAmount / daterate)
                sqlComm.Parameters.AddWithValue("@collect_from_doc_type", "Credit")
                sqlComm.Parameters.AddWithValue("@doc_amt_due", 0)
                sqlComm.Parameters.AddWithValue("@rate", daterate)
                sqlComm.Parameters.AddWithValue("@doc_tran_amt", differentAmount)
                sqlComm.Parameters.AddWithValue("@foriegn_tran_amt", differentAmount)
                sqlComm.ExecuteNonQuery()
            End If

            ' Any failure during the posting shows its own message and is rethrown to the outer
            ' Catch, so the commit below is never reached.
            Try
                Dim voucherDocRef As String = doc_ref
                Dim voucherDocDate As Date = dt_doc.Value
                ' The posting amount is the entered amount passed through Code.Currency and
                ' divided by the rate.
                Dim voucherAmount As Decimal = Code.Currency(CDec(mycon.IsNull(txt_amt.Text, 0D)), False) / daterate
                Dim voucherCurrencyCode As String = cmb_currency.SelectedValue
                Dim voucherCurrencyRate As Double = daterate
                Dim customerAccountRef As String = String.Empty

                sqlComm.Parameters.Clear()
                sqlComm.CommandType = CommandType.Text
                sqlComm.Transaction = myTrans
                ' The customer's ledger account is read inside the transaction. A missing or blank
                ' account aborts the whole save.
                sqlComm.CommandText = "SELECT ISNULL(acc_ref,'') FROM cust_master WHERE code = @code"
                sqlComm.Parameters.AddWithValue("@code", txt_customer.Text)
                Dim customerAccountResult As Object = sqlComm.ExecuteScalar()
                customerAccountRef = If(customerAccountResult Is Nothing OrElse IsDBNull(customerAccountResult), String.Empty, CStr(customerAccountResult))

                If String.IsNullOrWhiteSpace(customerAccountRef) Then
                    Throw New ApplicationException("Customer account not defined for code: " & txt_customer.Text)
                End If

                ' The two posted lines cancel each other out: the customer account is credited
                ' with -voucherAmount and the receiving account is debited with +voucherAmount.
                Dim receiptEntry As New LanriDex.Accounts.DoubleEntery
                receiptEntry.tran_ref = 0
                receiptEntry.tran_date = voucherDocDate
                receiptEntry.from_doc_ref = voucherDocRef
                receiptEntry.from_doc_type = "RV"
                receiptEntry.sub_code = txt_customer.Text
                receiptEntry.sub_name = txt_cust_name.Text
                receiptEntry.Description = "Receipt Voucher"
                receiptEntry.Enteries = New List(Of LanriDex.Accounts.AccountEntery)

                receiptEntry.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
                    .tran_ref = 0,
                    .tran_id = 0,
                    .user_id = Code.usr_id,
                    .curr_code = voucherCurrencyCode,
                    .rate = voucherCurrencyRate,
                    .amt = -voucherAmount,
                    .acc_ref = customerAccountRef,
                    .descr = receiptEntry.Description
                    })

                Dim paymentTypeSelection As String = String.Empty

                ' Chooses the debit account. Cash uses the acc_ref of the chosen cash source.
                ' Cheques and Transfer use the pdc_Acc_ref system parameter, and Credit Card uses
                ' pos_credit_card_Acc_ref. Any other payment type leaves the account blank and
                ' aborts the save.
                Select Case Me.cmb_type.Text
                    Case "Cash"
                        paymentTypeSelection = Me.cmb_source.SelectedValue
                    Case "Cheques",
                         "Transfer"
                        paymentTypeSelection = CStr(mycon.IsNull(Code.get_system_parameter_value("pdc_Acc_ref"), String.Empty))
                    Case "Credit Card"
                        paymentTypeSelection = CStr(mycon.IsNull(Code.get_system_parameter_value("pos_credit_card_Acc_ref"), String.Empty))
                End Select

                If String.IsNullOrWhiteSpace(paymentTypeSelection) Then
                    Throw New ApplicationException("Debit account not configured for payment type: " & Me.cmb_type.Text)
                End If

                Dim debitAccountRef As String = paymentTypeSelection

                receiptEntry.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
                    .tran_ref = 0,
                    .tran_id = 0,
                    .user_id = Code.usr_id,
                    .curr_code = voucherCurrencyCode,
                    .rate = voucherCurrencyRate,
                    .amt = voucherAmount,
                    .acc_ref = debitAccountRef,
                    .descr = receiptEntry.Description
                })

                ' The posting uses the same connection and transaction, so a False result or an
                ' exception rolls it back together with the voucher rows.
                If Not LanriDex.Accounts.Transactions.Update_Tran(receiptEntry, sqlComm.Connection, myTrans, Code.usr_id, Code.Default_Currency_Code, LanriDex.Accounts.Transactions.EnteryMode.NormalEntery) Then
                    Throw New ApplicationException("Failed to post accounting transaction.")
                End If

                ' Non-cash receipts also get an acc_pdc_master row linked to the posting line on
                ' the debit account. That line is found by the largest tran_id for
                ' receiptEntry.tran_ref and the debit account, and when none is found no PDC row
                ' is written.
                If Me.cmb_type.Text = "Cheques" OrElse Me.cmb_type.Text = "Transfer" OrElse Me.cmb_type.Text = "Credit Card" Then

                    sqlComm.Parameters.Clear()
                    sqlComm.CommandType = CommandType.Text
                    sqlComm.Transaction = myTrans
                    sqlComm.CommandText = "SELECT ISNULL(MAX(tran_id),0) FROM acc_trans_master WHERE tran_ref = @tran_ref AND acc_ref = @acc_ref;"
                    sqlComm.Parameters.AddWithValue("@tran_ref", receiptEntry.tran_ref)
                    sqlComm.Parameters.AddWithValue("@acc_ref", debitAccountRef)

                    Dim accountTranId As Integer = CInt(sqlComm.ExecuteScalar())

                    If accountTranId > 0 Then

                        sqlComm.Parameters.Clear()
                        sqlComm.CommandType = CommandType.Text
                        ' Credit card receipts have no cheque date, so DBNull is stored. The cast
                        ' to Object gives the If operator a common type for DBNull and Date.
                        Dim chequeDateValue As Object = If(Me.cmb_type.Text = "Credit Card", CType(DBNull.Value, Object), dt_cheque_date.Value)

                        sqlComm.CommandText = "INSERT INTO acc_pdc_master (pdc_tran_type, pdc_tran_ref, pdc_mode, pdc_acc_ref, acc_tran_id, acc_tran_ref,  tran_date, bank_ref, bank_acc_ref, cheque_date, from_doc_ref, from_doc_type, cheque_ref, amt, curr_code, rate) VALUES ('CUST', @cust_code, @mode, @pdc_acc_ref, @acc_tran_id, @acc_tran_ref,  @tran_date, @bank_ref, @bank_acc_ref, @cheque_date, @doc_ref, 'RV', @cheque_ref, @amt, @curr_code, @rate);"
                        sqlComm.Parameters.AddWithValue("@cust_code", txt_customer.Text)
                        sqlComm.Parameters.AddWithValue("@mode", Me.cmb_type.Text)
                        sqlComm.Parameters.AddWithValue("@pdc_acc_ref", debitAccountRef)
                        sqlComm.Parameters.AddWithValue("@acc_tran_id", accountTranId)
                        sqlComm.Parameters.AddWithValue("@acc_tran_ref", receiptEntry.tran_ref)
                        sqlComm.Parameters.AddWithValue("@tran_date", voucherDocDate.ToString(Code.GlobalDatedFromat))
                        ' The bank row chosen in cmb_source supplies both the bank reference and
                        ' its ledger account.
                        sqlComm.Parameters.AddWithValue("@bank_ref", Me.cmb_source.SelectedItem("bank_ref"))
                        sqlComm.Parameters.AddWithValue("@bank_acc_ref", Me.cmb_source.SelectedValue)
                        sqlComm.Parameters.AddWithValue("@cheque_date", chequeDateValue)
                        sqlComm.Parameters.AddWithValue("@doc_ref", voucherDocRef)
                        sqlComm.Parameters.AddWithValue("@cheque_ref", txt_cheques_ref.Text)
                        sqlComm.Parameters.AddWithValue("@amt", voucherAmount)
                        sqlComm.Parameters.AddWithValue("@curr_code", voucherCurrencyCode)
                        sqlComm.Parameters.AddWithValue("@rate", voucherCurrencyRate)
                        sqlComm.ExecuteNonQuery()

                    End If

                End If

            Catch ex As Exception
                MsgBox("Saving receipt voucher failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Throw
            End Try

            ' Reached only when every step above has succeeded. Disabling Button10 stops the same
            ' screen from being saved twice until clear re-enables it.
            myTrans.Commit()
            Button10.Enabled = False
            If Not IsNothing(sqlConnlocal) Then
                If sqlConnlocal.State = ConnectionState.Open Then
                    sqlConnlocal.Close()
                End If
            End If
            sqlConnlocal.Dispose()
            sqlComm.Dispose()
            GC.Collect()
            MsgBox("Sucessfully Update", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Showing the number means a later save of this screen rewrites this voucher. The
            ' receipt is then printed directly through the report popup's print handler.
            txt_doc_ref.Text = doc_ref
            Dim rpt As New pop_assets_rent_receipt_voucher
            rpt.txtDocRefFrom.Text = txt_doc_ref.Text
            rpt.MaskedTextBox1.Text = ""
            rpt.MaskedTextBox2.Text = ""
            rpt.btnPrint_Click(Me, New EventArgs)
        Catch ex As Exception

            Try
                ' Disposing a SqlTransaction that was not committed rolls it back, so nothing
                ' written above remains. A failure after Commit, for example while printing, also
                ' lands here, but the voucher is already saved.
                myTrans.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()

            Catch ex2 As SqlClient.SqlException

                If Not myTrans.Connection Is Nothing Then

                    Console.WriteLine("An exception of type " & ex2.GetType().ToString() & _
                       " was encountered while attempting to roll back the transaction.")

                End If

            End Try

            Console.WriteLine("An exception of type " & ex.GetType().ToString() & _
                "was encountered while inserting the data.")
            Console.WriteLine("Neither record was written to database.")
        Finally
            ' Runs on both the success and the failure path. A second Dispose on objects already
            ' released is harmless.
            myTrans.Dispose()
            sqlComm.Dispose()
            sqlConnlocal.Dispose()
            GC.Collect()
        End Try

    End Sub


    ''' <summary>
    ''' Sums Pay over Credit rows whether or not they are ticked. CellValueChanged keeps that Pay
    ''' between the negative balance and 0, so the sum is 0 or negative. On an exception the message
    ''' is shown and the function falls through to return 0.
    ''' </summary>
    Public Function Get_Paid_From_Credit() As Decimal
        Try
            Dim total As Decimal
            Dim totalr As Decimal
            For Each r As DataGridViewRow In DataGridView1.Rows
                If r.Cells("doc_type").Value = "Credit" Then
                    totalr = totalr + r.Cells("Pay").Value
                End If
            Next
            total = totalr
            Return total
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Function

    ''' <summary>
    ''' Commits a checkbox click at once, so CellValueChanged fires on the click instead of when the
    ''' cell is left.
    ''' </summary>
    Private Sub DataGridView1_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseUp
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("Select").Index
                DataGridView1.EndEdit()
        End Select

    End Sub

    ''' <summary>
    ''' Turns non-numeric input in Pay into 0 before the grid parses it. Setting ParsingApplied
    ''' tells the grid the value is already parsed.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then Exit Sub
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("Pay").Index
                If Not IsNumeric(e.Value) Then
                    Dim ddd As Decimal
                    ddd = 0.0
                    e.Value = ddd
                End If
                e.ParsingApplied = True
        End Select

    End Sub

    ''' <summary>
    ''' Keeps Pay within the row's balance and keeps Select in step with it. Changes are ignored
    ''' while the user is typing in txt_amt, because that handler resets the grid itself.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If txt_amt.Focused Then Exit Sub
        If e.RowIndex > -1 Then
            Select Case e.ColumnIndex
                Case DataGridView1.Columns("Pay").Index
                    Dim BalanceAmount As Decimal = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("Balance_Due").Value, 0)
                    ' A positive balance allows 0 up to the balance, so with a balance of 60, 80
                    ' becomes 60 and -5 becomes 0. A negative balance allows the balance up to 0,
                    ' so with -50, 10 becomes 0 and -70 becomes -50. A zero balance forces 0. Each
                    ' correction raises this event again, and that nested call finds the value
                    ' already in range.
                    If BalanceAmount > 0 Then
                        If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("Pay").Value, 0) < 0 Then
                            DataGridView1.Rows(e.RowIndex).Cells("Pay").Value = 0
                        End If
                        If DataGridView1.Rows(e.RowIndex).Cells("Pay").Value > DataGridView1.Rows(e.RowIndex).Cells("Balance_Due").Value Then
                            DataGridView1.Rows(e.RowIndex).Cells("Pay").Value = DataGridView1.Rows(e.RowIndex).Cells("Balance_Due").Value
                        End If
                    ElseIf BalanceAmount < 0 Then
                        If CDec(mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("Pay").Value, 0)) > 0 Then
                            DataGridView1.Rows(e.RowIndex).Cells("Pay").Value = 0
                        End If
                        If DataGridView1.Rows(e.RowIndex).Cells("Pay").Value < DataGridView1.Rows(e.RowIndex).Cells("Balance_Due").Value Then
                            DataGridView1.Rows(e.RowIndex).Cells("Pay").Value = DataGridView1.Rows(e.RowIndex).Cells("Balance_Due").Value
                        End If
                    Else
                        If DataGridView1.Rows(e.RowIndex).Cells("Pay").Value > 0 Then
                            DataGridView1.Rows(e.RowIndex).Cells("Pay").Value = 0
                        End If
                        If DataGridView1.Rows(e.RowIndex).Cells("Pay").Value < DataGridView1.Rows(e.RowIndex).Cells("Balance_Due").Value Then
                            DataGridView1.Rows(e.RowIndex).Cells("Pay").Value = DataGridView1.Rows(e.RowIndex).Cells("Balance_Due").Value
                        End If
                    End If
                    ' A nonzero Pay ticks the row and 0 unticks it. When the change began in the
                    ' Pay column, the Select branch below exits at once, so the typed amount is
                    ' not replaced by the full balance.
                    If DataGridView1.Rows(e.RowIndex).Cells("Pay").Value <> 0 Then
                        DataGridView1.Rows(e.RowIndex).Cells("Select").Value = True
                    Else
                        DataGridView1.Rows(e.RowIndex).Cells("Select").Value = False
                    End If
                    Call Update_Total()
                ' Ticking a row pays its whole balance and unticking pays 0. That Pay change
                ' passes through the branch above, which clamps it and sets the tick again.
                Case DataGridView1.Columns("Select").Index
                    If DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name = "Pay" Then
                        Exit Sub
                    End If
                    If DataGridView1.Rows(e.RowIndex).Cells("Select").Value Then
                        DataGridView1.Rows(e.RowIndex).Cells("Pay").Value = Format(DataGridView1.Rows(e.RowIndex).Cells("Balance_Due").Value, Code.Currency_Format)
                    Else
                        DataGridView1.Rows(e.RowIndex).Cells("Pay").Value = Format(0, Code.Currency_Format)
                    End If
                    Call Update_Total()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Opens the receipt print popup, without blocking this form, for the current voucher and
    ''' customer.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim ss As New pop_assets_rent_receipt_voucher
        ss.BringToFront()
        ss.txtDocRefFrom.Text = txt_doc_ref.Text
        ss.txtfromcust.Text = txt_customer.Text
        ss.Show()
        ss.BringToFront()
    End Sub

    ''' <summary>
    ''' A new source leaves the rate alone, but the totals are refreshed and a numeric entered
    ''' amount is spread again over the due rows.
    ''' </summary>
    Private Sub cmb_source_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_source.SelectedIndexChanged
        Update_Total()
        If IsNumeric(txt_amt.Text) Then
            Set_Amount(txt_amt.Text)
        End If

    End Sub

    ''' <summary>
    ''' Fills cmb_source from the cash masters for Cash and from the bank masters for Cheques,
    ''' Transfer and Credit Card, adding each source's currency rate. The value member is acc_ref,
    ''' which becomes the debit account for Cash and the PDC bank account for the other types. The
    ''' cheque date is shown for Cheques and Transfer and hidden for Credit Card.
    ''' </summary>
    Public Sub Load_Sources()

        Try
            Dim str_source As String
            Select Case cmb_type.Text
                Case "Cash"
                    str_source = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_cash_master;"
                Case "Cheques", "Transfer", "Credit Card"
                    str_source = "select * ,(select rate from Curr_Master where code=curr_code) as rate from acc_bank_master;"
            End Select
            Dim sqlconn As SqlConnection = Code.GetConnection(60)
            Dim comm As SqlCommand = New SqlCommand(str_source, sqlconn)
            Dim da As SqlDataAdapter = New SqlDataAdapter(comm)
            Dim ds As New DataSet
            da.Fill(ds, "source")
            SqlConnection.ClearAllPools()
            sqlconn.Close()
            sqlconn.Dispose()
            comm.Dispose()

            Select Case cmb_type.Text
                Case "Cash"
                    Dim newrowx As DataRow
                    ' The "None" entry is added after Fill, so it appears last. Only its reference
                    ' and name are set, so its other columns, acc_ref included, stay DBNull.
                    newrowx = ds.Tables("source").Rows.Add()
                    newrowx.Item("cash_ref") = DBNull.Value
                    newrowx.Item("cash_name") = "None"
                Case "Cheques", "Transfer", "Credit Card"
                    Dim newrow As DataRow
                    newrow = ds.Tables("source").Rows.Add()
                    newrow.Item("bank_ref") = DBNull.Value
                    newrow.Item("bank_name") = "None"
            End Select

            cmb_source.DataSource = ds.Tables("source")
            Select Case cmb_type.Text
                Case "Cash"
                    cmb_source.DisplayMember = "cash_name"
                    cmb_source.ValueMember = "acc_ref"
                    pnl_bank.Visible = False
                Case "Cheques", "Transfer"
                    dt_cheque_date.Visible = True
                    Label6.Visible = True
                    cmb_source.DisplayMember = "bank_name"
                    cmb_source.ValueMember = "acc_ref"
                    pnl_bank.Visible = True

                Case "Credit Card"
                    cmb_source.DisplayMember = "bank_name"
                    cmb_source.ValueMember = "acc_ref"
                    Label6.Visible = False
                    dt_cheque_date.Visible = False
                    pnl_bank.Visible = True
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the sources for the new payment type. The add-bank button is shown only for Cheques
    ''' and Transfer.
    ''' </summary>
    Private Sub cmb_type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_type.SelectedIndexChanged

        Load_Sources()
        Select Case cmb_type.Text
            Case "Cash"
                btn_add.Visible = False
            Case "Cheques", "Transfer"
                btn_add.Visible = True
            Case Else
                btn_add.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Runs once the form is displayed, to fill the name for any customer code already set.
    ''' </summary>
    Private Sub frm_receipt_voucher_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Load_Customer_Details(txt_customer.Text)
    End Sub

    ''' <summary>
    ''' Each edit of the rate rescales the balances and Pay in the grid.
    ''' </summary>
    Private Sub txt_rate_TextChanged(sender As Object, e As EventArgs) Handles txt_rate.TextChanged
        Call Rate_Changed()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim ss As New frm_find_voucher
        ss.doc_type = "RV"
        ss.ShowDialog()
    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Reloads the sources after the bank dialog closes, so a newly added bank can be chosen.
    ''' </summary>
    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        Dim ob As New frm_bank_master
        ob.ShowDialog()
        Load_Sources()
    End Sub

    ''' <summary>
    ''' Prints a summary of the customer's unpaid documents within a date range. The range starts
    ''' out as the earliest and latest doc_date in the grid. With an empty grid, Compute returns
    ''' DBNull, the conversion to Date throws, and the Catch shows the message.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try


            Dim ss As New pop_date_period
            Dim mindate As Date = dst_documents.Tables(0).Compute("min(doc_date)", "")
            Dim maxdate As Date = dst_documents.Tables(0).Compute("max(doc_date)", "")
            ss.DateTimePicker1.Value = mindate
            ss.DateTimePicker2.Value = maxdate

            If ss.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Bs_doc_summary As New BindingSource(dst_documents, dst_documents.Tables(0).TableName)
                ' The filter compares doc_date with dates formatted in Code.GlobalDatedFromat, and
                ' ToTable copies only the rows within the chosen range.
                Bs_doc_summary.Filter = "doc_date >='" & Format(ss.DateTimePicker1.Value, Code.GlobalDatedFromat) & "' and doc_date <='" & Format(ss.DateTimePicker2.Value, Code.GlobalDatedFromat) & "'"
                Dim dt_doc_summary As DataTable = CType(Bs_doc_summary.List, DataView).ToTable
                dt_doc_summary.TableName = "doc_summary"

                Dim Rptds As New DataSet
                Rptds.Tables.Add(dt_doc_summary)


                Dim str As String
                str = "select * from COMPANY_MASTER;"
                ' Company details are added as a second table, which the report binds by the name
                ' COMPANY_MASTER.
                Dim cmd_company As SqlCommand = New SqlCommand(str, Code.GetConnection(60))
                Dim da_company As SqlDataAdapter = New SqlDataAdapter(cmd_company)
                da_company.Fill(Rptds, "COMPANY_MASTER")
                cmd_company.Connection.Dispose()

                Rptds.Tables(0).TableName = "doc_summary"
                Rptds.Tables(1).TableName = "COMPANY_MASTER"

                Dim rpv As New frmReports_Viewer
                Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument


                ' Language settings other than 1 try the _ar report file, and language 1 tries the
                ' _en file. When either file is missing, the compiled English report is used.
                If default_language_master_id <> 1 Then
                    Dim reportpath = mycon.con().Report_Path & "\rpt_summary_customer_non_paid_ar.rpt"
                    If Not IO.File.Exists(reportpath) Then
                        rpt = New rpt_summary_customer_non_paid_en
                    Else
                        rpt.Load(reportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    Dim reportpath = mycon.con().Report_Path & "\rpt_summary_customer_non_paid_en.rpt"
                    If Not IO.File.Exists(reportpath) Then
                        rpt = New rpt_summary_customer_non_paid_en
                    Else
                        rpt.Load(reportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If


                ' The documents carry no customer columns, so code and name are added and filled
                ' from the screen for the report header.
                If Not Rptds.Tables(0).Columns.Contains("code") Then
                    Rptds.Tables(0).Columns.Add("code", GetType(String))
                    Rptds.Tables(0).Columns.Add("name", GetType(String))
                End If

                For Each r As DataRow In Rptds.Tables(0).Rows
                    r("code") = txt_customer.Text
                    r("name") = txt_cust_name.Text
                Next
                rpt.SetDataSource(Rptds)
                rpt.Database.Tables("doc_summary").SetDataSource(Rptds.Tables("doc_summary"))
                rpt.Database.Tables("COMPANY_MASTER").SetDataSource(Rptds.Tables("COMPANY_MASTER"))
                ' curr receives the default currency's decimal count, and the date parameters are
                ' sent blank.
                rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)
                rpt.SetParameterValue("fromdate", "")
                rpt.SetParameterValue("todate", "")
                rpv.CrystalReportViewer1.ReportSource = rpt
                rpv.Show()

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Opens the same customer help list as double-clicking the customer code box.
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub
End Class
