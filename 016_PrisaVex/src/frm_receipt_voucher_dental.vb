' Runs a customer receipt voucher screen. Load fills the payment-source and currency combos and
' reads a system parameter that decides whether open documents are shown. Entering a customer
' loads its open invoices, returns, credits, goods and discounts into one grid table
' (dst_documents). The user spreads the received amount over rows through the Pay and Select cells
' or by typing a total, and Update_Total, Rate_Changed and the CellValueChanged handler keep
' balances and totals in step through the shared rate. Button10 validates with Check_Values, then
' writes the header, details, ledger posting and any PDC row in one SQL transaction, commits and
' prints.
Imports System.Data.SqlClient
Public Class frm_receipt_voucher_dental
    ''' <summary>
    ''' Backing field for Connect; holds the connection reused across calls until it is found not
    ''' open.
    ''' </summary>
    Dim cn_ As SqlConnection
    ''' <summary>
    ''' Returns cn_ and asks GetConnection(60) for a new one when cn_ is Nothing or its state is
    ''' anything but Open, so callers get whatever GetConnection hands back.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            ' Runs on every read of Connect, not only when a new connection was made, so each
            ' access clears the pools of every connection in the process.
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Customer code to preload; either set by the caller before showing the form or captured in
    ''' Load from txt_customer, then used by the Shown handler.
    ''' </summary>
    Public Property From_Cust_Code As String = Nothing
    ''' <summary>
    ''' Fills cmb_source with cash and bank sources in one round trip; the two SELECTs share the
    ''' same four column names so the second table can be merged into the first.
    ''' </summary>
    Sub Load_payments()
        Try
            ' Cash rows get the literal class 'Cash'; bank rows fall back to 'Cheques' when
            ' acc_class is null. The class later drives the cheque-ref check, the panel layout and
            ' the posting account.
            Dim str As String = "select cash_ref as code ,cash_name as name,acc_ref,N'Cash' as acc_class  from  acc_cash_master ;"
            str &= "select bank_ref as code ,bank_name as name,acc_ref,isnull(acc_class,'Cheques') as acc_class  from  acc_bank_master;"
            Dim _cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, Connect)
            Dim _dsr As DataSet = New DataSet()
            Dim _da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(_cmd)
            ' A batch returning two result sets fills two tables in _dsr, named "payment" and
            ' "payment1".
            _da.Fill(_dsr, "payment")
            ' Merge appends the bank rows to the cash table by column name, since only table 0 is
            ' bound to the combo.
            _dsr.Tables(0).Merge(_dsr.Tables(1))
            _dsr.AcceptChanges()
            cmb_source.DataSource = _dsr.Tables(0)
            cmb_source.DisplayMember = "name"
            ' SelectedValue is the source's ledger account; Button10 saves it as collect_method
            ' and, for Cash sources, posts to it directly.
            cmb_source.ValueMember = "acc_ref"
            ' Leaves the combo with no source chosen until the user picks one.
            cmb_source.SelectedValue = DBNull.Value
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the customer name for the code in txt_customer and returns True only when a
    ''' cust_master row exists; Button3 uses the result as a gate before opening the discount
    ''' dialog.
    ''' </summary>
    Function load_info() As Boolean
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim str As String = "select * from cust_master where code=@code;"
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, cn)
            cmd.Parameters.AddWithValue("@code", txt_customer.Text)
            Dim _dsr As DataSet = New DataSet
            Dim _da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            _da.Fill(_dsr, "info")
            cn.Dispose()
            If _dsr.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read; on no match the name box is emptied, which also
                ' makes Check_Values reject the save.
                txt_cust_name.Text = _dsr.Tables(0).Rows(0)("name")
                Return True
            Else
                txt_cust_name.Text = Nothing
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Opens the customer picker in back-office mode; a chosen customer fills code and name.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_customer.DoubleClick
        Dim _frm As New Cus_List_Help()
        _frm.Backoffice_mode = True
        _frm.BringToFront()
        If _frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Assigning the code fires txt_customer.TextChanged, which reloads the document grid
            ' and the name before the next line sets the name from the picker row.
            txt_customer.Text = _frm.Selected_Customer.Cells("code").Value
            txt_cust_name.Text = _frm.Selected_Customer.Cells("name").Value
        End If
        ' Runs whether or not a customer was picked; changing the currency fires
        ' SelectedValueChanged, which copies the currency rate into txt_rate and so reruns
        ' Rate_Changed.
        cmb_currency.SelectedValue = Default_Currency_Code
    End Sub
    ''' <summary>
    ''' Holds the "inv" table bound to DataGridView1; replaced by a new DataSet on each load, and
    ''' read again by the print button.
    ''' </summary>
    Public Property dst_documents As DataSet = New DataSet
    ''' <summary>
    ''' Builds a six-statement batch, one result set per kind of open item, merges them into table 0
    ''' and binds it to the grid. Does nothing when Document_Selection is False.
    ''' </summary>
    Sub load_customer_document(ByVal custcode As String)
        Try
            If Document_Selection Then

                dst_documents = New DataSet
                Dim cn = GetConnection(60)
                ' First set: posted invoices (type IN, status P). Local_Amt is base_amt*rate, Paid
                ' sums posted receipt detail lines pointing at the invoice, and Due_date is a
                ' placeholder filled in the loop below. Pay uses the currency decimal count
                ' spliced into the SQL.
                Dim str As String = "select doc_type,doc_ref,branch_code,doc_date,(select dayys from nl_PayTerm where code=term_code) as term,convert(datetime,0) as Due_date,(base_amt*rate) as Local_Amt ,(base_amt*rate) as tran_amt,(select isnull(sum(amount),0) from acc_receipt_voucher_details where collect_from_doc_ref=so_IN_header.doc_ref and isnull(acc_receipt_voucher_details.status,'P')='P') as Paid,0.0 as Balance_Due,convert(decimal(18," & Default_Currency_Decimal & "),0) as Pay  from so_IN_header where  doc_type in ('IN') " & _
                    " and isnull(so_IN_header.status,'O') = 'P'"
                ' Keeps only invoices with money still owed; for example base 100, rate 1 and 40
                ' already received give 60 > 0 and the row stays, while a fully received invoice
                ' gives 0 and is dropped.
                str &= " and ((base_amt*rate)- isnull((select sum(amount) from acc_receipt_voucher_details where collect_from_doc_ref=so_IN_header.doc_ref and  isnull(acc_receipt_voucher_details.status,'P')='P'),0)) > 0   "
                str &= "  and  cust_code=@custcode order by doc_date ;"
                ' Second set: surplus 'Credit' lines of earlier posted receipt vouchers, shown
                ' negated (amount*-1) so a credit appears as a negative amount that offsets
                ' invoices.
                str &= "SELECT  acc_receipt_voucher_details.collect_from_doc_type as doc_type,acc_receipt_voucher_header.doc_ref,acc_receipt_voucher_header.branch_code, acc_receipt_voucher_header.doc_date ,0 AS term, acc_receipt_voucher_header.doc_date AS Due_date ,  acc_receipt_voucher_details.amount *-1 as Local_Amt, acc_receipt_voucher_details.amount *-1 as tran_amt,  isnull((select isnull(sum(amount),0) from  acc_receipt_voucher_details where  acc_receipt_voucher_details.collect_from_doc_ref=acc_receipt_voucher_header.doc_ref and isnull(acc_receipt_voucher_details.status,'P')='P' and isnull(acc_receipt_voucher_header.status,'P')='P'),0) as Paid,  convert(decimal(18,3),0)        AS Balance_Due, convert(decimal(18,3),0) AS Pay FROM    acc_receipt_voucher_details INNER JOIN         acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref " & vbTab & vbTab & _
                       "WHERE acc_receipt_voucher_details.collect_from_doc_type ='Credit'  " & _
                       vbTab & vbTab & vbTab & vbTab & vbTab
                str &= "  and  (acc_receipt_voucher_header.cust_code=@custcode) and (acc_receipt_voucher_details.collect_from_doc_ref = 'Credit') "
                ' Drops a credit line once the posted detail lines that reference its voucher add
                ' up to exactly its negated amount.
                str &= " and (isnull((select isnull(sum(amount),0) from  acc_receipt_voucher_details where acc_receipt_voucher_details.collect_from_doc_ref=acc_receipt_voucher_header.doc_ref and isnull(acc_receipt_voucher_details.status,'P') = 'P'),0) <> (acc_receipt_voucher_details.amount *-1) )"
                str &= " and isnull(acc_receipt_voucher_header.status,'P')='P' order by doc_date ;"
                ' Third set: posted sales returns (type SR), negated so they show as negative
                ' amounts; Paid sums lines of posted vouchers that reference the return.
                str &= "select doc_type,doc_ref,branch_code,doc_date,(select dayys from nl_PayTerm where code=term_code) as term,convert(datetime,0) as Due_date,(base_amt*rate*-1) as Local_Amt ,(base_amt*rate*-1) as tran_amt,isnull((SELECT  SUM(acc_receipt_voucher_details.amount)  FROM            acc_receipt_voucher_details INNER JOIN                          acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref where isnull(acc_receipt_voucher_header.status,'P')='P' and acc_receipt_voucher_details.collect_from_doc_ref=so_in_header.doc_ref),0) as Paid,0.0 as Balance_Due,convert(decimal(18," & Default_Currency_Decimal & "),0) as Pay  from so_IN_header where  doc_type in ('SR') " & _
                           " and isnull(so_in_header.status,'O') = 'P' "
                ' Keeps a return while its negative amount minus what was received stays below
                ' zero; a return of 50 with nothing applied gives -50 - 0 = -50 and stays.
                str &= " and ((base_amt*rate*-1)- (select isnull(sum(amount),0) from acc_receipt_voucher_details where collect_from_doc_ref=so_IN_header.doc_ref and isnull(acc_receipt_voucher_details.status,'P')='P') ) < 0 "
                str &= "  and  cust_code=@custcode order by doc_date ;"
                ' Fourth set: 'Goods' rows from sc_jewelery_specifications keyed by product_no
                ' cast to varchar(50), so receipt lines can reference them the same way as
                ' document refs; a null branch takes @branch_code.
                str &= "select 'Goods' as doc_type,convert(varchar(50),sc_jewelery_specifications.product_no ) as doc_ref, isnull(branch_code,@branch_code) as branch_code,production_date as doc_date,(0) as term,convert(datetime,0) as Due_date,(total_received_voucher) as Local_Amt ,(total_received_voucher) as tran_amt,isnull((SELECT  SUM(acc_receipt_voucher_details.amount)  FROM            acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref where isnull(acc_receipt_voucher_header.status,'P')='P' and acc_receipt_voucher_details.collect_from_doc_ref=convert(varchar(50),sc_jewelery_specifications.product_no )),0) as Paid , 0.0 as Balance_Due,convert(decimal(18," & Default_Currency_Decimal & "),0) as Pay  from sc_jewelery_specifications  "
                ' The first term is a constant zero, so a goods row is kept only when posted
                ' receipt lines against that product add up to more than zero.
                str &= " where ((isnull(0,0)) - (select isnull(sum(amount),0) from acc_receipt_voucher_details where collect_from_doc_ref=convert(varchar(50),sc_jewelery_specifications.product_no ) and isnull(acc_receipt_voucher_details.status,'P')='P') ) < 0  "
                str &= "  and  sc_jewelery_specifications.cust_code=@custcode  ;"
                ' Fifth set: discounts not yet linked to a voucher (voucher_ref null), negated,
                ' with Balance_Due preset to the negative discount; once a voucher links a
                ' discount it stops appearing.
                str &= "Select 'Discount' as doc_type,doc_ref,branch_code,doc_date,0 as term,doc_date as Due_date,convert(decimal(18," & Default_Currency_Decimal & "),(disc_amt*-1)) as Local_Amt,(disc_amt*-1) as tran_amt ,convert(decimal(18," & Default_Currency_Decimal & "),(select isnull(sum(amount),0) from acc_receipt_voucher_details where collect_from_doc_type='Discount' and collect_from_doc_ref=so_in_discount.doc_ref)) as Paid,convert(decimal(18," & Default_Currency_Decimal & "),(disc_amt*-1)) as Balance_Due,convert(decimal(18," & Default_Currency_Decimal & "),0) as Pay from so_in_discount where cust_code=@custcode and voucher_ref is null ;"
                ' Sixth set: a table variable shaped with the same eleven columns, whose balance
                ' is recomputed as Local_Amt minus Paid and returned only where positive.
                str &= "declare @credit" & vbTab & "table (doc_type varchar(50) ,doc_ref varchar(50),branch_code varchar(50),doc_date datetime,term int,Due_date datetime,Local_Amt decimal(18,3),tran_amt decimal(18,3),  Paid decimal(18,3),Balance_Due decimal(18,3),Pay  decimal(18,3)  ) ;"
                str &= "update @credit set Balance_Due = Local_Amt-isnull(Paid,0);update @credit  set Paid=0 where Paid is null;select * from @credit where Balance_Due>0;"
                Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, cn)
                cmd.Parameters.AddWithValue("@custcode", custcode)
                ' @branch_code is used only by the Goods query as the fallback branch.
                cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
                ' Fill names the six result sets inv, inv1 … inv5; only "inv" is bound to the
                ' grid, hence the merges into table 0.
                da.Fill(dst_documents, "inv")
                ' Merges match columns by name; preserveChanges True keeps table 0's own row
                ' values and states where keys coincide.
                dst_documents.Tables(0).Merge(dst_documents.Tables(1), True)
                dst_documents.Tables(0).Merge(dst_documents.Tables(2), True)
                dst_documents.Tables(0).Merge(dst_documents.Tables(3), True)
                dst_documents.Tables(0).Merge(dst_documents.Tables(4), True)
                dst_documents.Tables(0).Merge(dst_documents.Tables(5), True)

                ' Select is added after the merges so it exists only on the bound table; its cells
                ' start null until ticked.
                dst_documents.Tables(0).Columns.Add("Select", GetType(Boolean))
                ' Marks all merged rows Unchanged so later edits are the only pending changes.
                dst_documents.AcceptChanges()
                DataGridView1.DataMember = "inv"
                DataGridView1.DataSource = dst_documents
                ' Locks every column first; only Pay and Select are reopened for editing below.
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    col.ReadOnly = True
                Next
                For Each r As DataRow In dst_documents.Tables(0).Rows
                    ' Due date is doc_date plus the pay-term days, e.g. doc_date 1 March with a
                    ' 30-day term gives 31 March; credit and discount rows carry term 0 and so
                    ' fall due on their own date. Set_Amount sorts by this column.
                    r("Due_date") = DateAdd(DateInterval.Day, mycon.IsNull(r("term"), 0), CDate(r("doc_date")))
                Next
                DataGridView1.Columns("tran_amt").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("Paid").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("Balance_Due").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("Local_Amt").DefaultCellStyle.Format = Currency_Format

                ' Light-blue background marks Pay as the one column where amounts are typed.
                DataGridView1.Columns("Pay").DefaultCellStyle.BackColor = Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
                DataGridView1.Columns("Pay").ReadOnly = False
                DataGridView1.Columns("term").Visible = False
                DataGridView1.Columns("Select").ReadOnly = False
                DataGridView1.Invalidate()
                ' Commits the grid edit and accepts the Due_date writes so they are not left as
                ' pending changes.
                NewMethod()
                SqlClient.SqlConnection.ClearAllPools()
                cn.Close()
                cn.Dispose()
                cmd.Dispose()
                ' Recomputes Balance_Due with the current rate, replacing the SQL-computed
                ' balances, and refreshes both totals.
                Update_Total()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the grid edit before accepting changes so that a value still in an editing cell reaches
    ''' its row before AcceptChanges.
    ''' </summary>
    Private Sub NewMethod()
        DataGridView1.EndEdit()
        dst_documents.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Last rate applied by Rate_Changed; the payment-source handler compares it with txt_rate to
    ''' tell whether balances need recomputing.
    ''' </summary>
    Public Property Current_rate() As Double

    ''' <summary>
    ''' Recomputes every row's Balance_Due as (Local_Amt - Paid) * rate, keeping it only when it has
    ''' the same sign as Local_Amt, then writes the sum of Pay to txt_amt and the sum of balances to
    ''' lbl_tot_amount.
    ''' </summary>
    Sub Update_Total()
        Dim amount As Decimal = 0
        Dim tot_amount As Decimal = 0
        Dim rate As Double = mycon.IsNull(txt_rate.Text, 0)
        For Each r As DataGridViewRow In DataGridView1.Rows
            ' Positive documents keep a balance only while something is still owed; Local 100,
            ' Paid 30, rate 2 gives (100 - 30) * 2 = 140, while Paid 100 gives 0.
            If mycon.IsNull(r.Cells("Local_Amt").Value, 0) > 0 Then
                If mycon.IsNull(r.Cells("Local_Amt").Value, 0) - mycon.IsNull(r.Cells("Paid").Value, 0) > 0 Then
                    ' Format returns text, so the balance is written as a formatted string and
                    ' converted back by the bound column.
                    r.Cells("Balance_Due").Value = Format(((mycon.IsNull(r.Cells("Local_Amt").Value, 0) - mycon.IsNull(r.Cells("Paid").Value, 0)) * rate), Currency_Format)
                Else
                    r.Cells("Balance_Due").Value = 0
                End If
            Else
                ' Negative rows (returns, credits, discounts) keep a balance only while it stays
                ' negative; Local -50, Paid 0, rate 1 gives -50.
                If mycon.IsNull(r.Cells("Local_Amt").Value, 0) - mycon.IsNull(r.Cells("Paid").Value, 0) < 0 Then
                    r.Cells("Balance_Due").Value = Format(((mycon.IsNull(r.Cells("Local_Amt").Value, 0) - mycon.IsNull(r.Cells("Paid").Value, 0)) * rate), Currency_Format)
                Else
                    r.Cells("Balance_Due").Value = 0
                End If
            End If
            Dim docty = mycon.IsNull(r.Cells("doc_type").Value, "")
            ' Both branches add the row's Pay the same way; Credit and Goods rows read Balance_Due
            ' through mycon.IsNull, while all other rows add the cell value directly.
            If docty = "Credit" OrElse docty = "Goods" Then
                amount += mycon.IsNull(r.Cells("Pay").Value, 0)
                tot_amount += mycon.IsNull(r.Cells("Balance_Due").Value, 0)
            Else
                amount += mycon.IsNull(r.Cells("Pay").Value, 0)
                tot_amount += r.Cells("Balance_Due").Value
            End If
        Next
        ' Setting txt_amt raises its TextChanged, but that handler acts only when txt_amt has
        ' focus, so the grid is left alone here.
        txt_amt.Text = Format(amount, Currency_Format)
        lbl_tot_amount.Text = Format(tot_amount, Currency_Format)
    End Sub

    ''' <summary>
    ''' Fires on every change to the code, including each keystroke, so partial codes reload an
    ''' empty grid and clear the name.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles txt_customer.TextChanged
        load_customer_document(txt_customer.Text)
        load_info()

    End Sub
    ''' <summary>
    ''' Holds the last customer lookup from Load_Customer_Details.
    ''' </summary>
    Public Property dst_cust As DataSet = New DataSet
    ''' <summary>
    ''' Loads code, name, mobile, price list and the account balance for one customer; only the name
    ''' is shown on this form.
    ''' </summary>
    Public Sub Load_Customer_Details(ByVal custcode As String)
        Try
            dst_cust = New DataSet
            Dim str As String = "select code,name,mobile,price_list,(select name  from  so_sales where price_code=price_list) as price_name,acc_ref ,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master where code = @code"
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, GetConnection(60))
            cmd.Parameters.AddWithValue("@code", custcode)
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_cust, "cust_master")
            ' Disposes the connection through the command once the adapter has filled the DataSet.
            cmd.Connection.Dispose()
            If Not IsNothing(dst_cust) Then
                If dst_cust.Tables(0).Rows.Count > 0 Then
                    txt_cust_name.Text = dst_cust.Tables(0).Rows(0)("name")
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
    ''' Resets the entry fields for a new voucher. Clearing the code fires TextChanged (reloading
    ''' the grid for an empty code), setting the rate to 1 reruns Rate_Changed, and the save button
    ''' is enabled again after a previous save disabled it.
    ''' </summary>
    Sub clear()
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
    ''' <summary>
    ''' Clears the form for a new voucher.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clear()
    End Sub
    ''' <summary>
    ''' Fills cmb_currency from curr_master with code as value and name as text, then selects the
    ''' first currency.
    ''' </summary>
    Sub load_currency()
        Try
            Dim cn As SqlConnection = mycon.Get_Connection()
            Dim _dst As DataSet = New DataSet()
            Dim str As String = "select * from curr_master;"
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, cn)
            cmd.CommandType = CommandType.Text
            Dim _da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            _da.Fill(_dst, "curr_master")
            ' The connection is closed and disposed right after Fill, before the table is bound.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()

                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            _da.Dispose()

            cmb_currency.DataSource = _dst.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            If _dst.Tables(0).Rows.Count > 0 Then
                ' Selecting index 0 raises SelectedValueChanged, which copies that currency's rate
                ' into txt_rate.
                cmb_currency.SelectedIndex = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub


    ''' <summary>
    ''' Captures a preset customer code, fills both combos, applies the default currency, then reads
    ''' "receiptvoucherdocument" to decide whether the documents group is used. Shown runs after
    ''' Load, so its preload sees Document_Selection already set.
    ''' </summary>
    Private Sub frm_payment_voucher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If txt_customer.Text <> "" Then
            From_Cust_Code = txt_customer.Text
        End If
        Load_payments()
        load_currency()
        ' Overrides the first-row selection made by load_currency, again refreshing txt_rate
        ' through the currency handler.
        cmb_currency.SelectedValue = Default_Currency_Code
        Dim setting As String = mycon.IsNull(get_system_parameter_value("receiptvoucherdocument"), "No")
        ' Only the exact text "Yes" turns document selection on; any other value leaves the form
        ' as a plain amount receipt.
        If setting = "Yes" Then
            Document_Selection = True
            grp_document_details.Visible = True
        Else
            Document_Selection = False
            grp_document_details.Visible = False
        End If
    End Sub
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Recomputes each row's Balance_Due as (Local_Amt - Paid) * rate with no sign check, totals
    ''' them into lbl_tot_amount and rescales positive Pay values in proportion; for example balance
    ''' 100 with Pay 40 becoming balance 200 turns Pay into 80.
    ''' </summary>
    Sub Rate_Changed()
        lbl_tot_amount.Text = 0
        ' A non-numeric rate is replaced by 1; that assignment fires TextChanged and reruns this
        ' method with rate 1.
        If IsNumeric(mycon.IsNull(txt_rate.Text, 0)) Then
            For Each r As DataGridViewRow In DataGridView1.Rows
                Dim oldBalance As Decimal = CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0))
                r.Cells("Balance_Due").Value = (r.Cells("Local_Amt").Value - r.Cells("Paid").Value) * CDbl(mycon.IsNull(txt_rate.Text, 0))
                ' The label is used as a running total: reread, added to and written back for
                ' every row.
                lbl_tot_amount.Text = CDbl(mycon.IsNull(lbl_tot_amount.Text, 0)) + mycon.IsNull(r.Cells("Balance_Due").Value, 0)
                ' Only positive Pay values are rescaled, and only when the old balance is
                ' non-zero, which avoids a division by zero.
                If mycon.IsNull(r.Cells("Pay").Value, 0) > 0 AndAlso oldBalance <> 0 Then
                    r.Cells("Pay").Value = CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0)) / oldBalance * CDec(mycon.IsNull(r.Cells("Pay").Value, 0))
                End If
            Next
        Else
            txt_rate.Text = 1
        End If
        ' Remembers the applied rate so cmb_source_SelectedIndexChanged can detect a later change.
        Current_rate = CDbl(txt_rate.Text)
    End Sub

    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        ' The combo can raise this event with nothing selected, for example while its data source
        ' is being bound.
        If IsNothing(cmb_currency.SelectedItem) Then
            Exit Sub
        End If
        ' SelectedItem is a DataRowView, so ("rate") reads the currency row's rate column; writing
        ' txt_rate triggers Rate_Changed.
        txt_rate.Text = cmb_currency.SelectedItem("rate")
    End Sub


    ''' <summary>
    ''' Select-all box; it only changes rows when the box itself has focus, so programmatic resets
    ''' (from clear or the amount handler) leave the rows alone.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

        If DataGridView1.Rows.Count > 0 Then
            ' Moving the current cell to the first cell ends any edit in a Select cell so the new
            ' values show.
            DataGridView1.CurrentCell = DataGridView1(0, 0)
            If CheckBox1.Focused Then
                For Each r As DataGridViewRow In DataGridView1.Rows
                    ' Each write fires CellValueChanged, which sets that row's Pay to its full
                    ' balance or to zero and refreshes the totals.
                    r.Cells("Select").Value = CheckBox1.Checked
                Next
            End If
            DataGridView1.EndEdit()
            DataGridView1.RefreshEdit()
        End If

    End Sub

    ''' <summary>
    ''' Spreads amount vl over the documents oldest due date first: each row takes the lesser of the
    ''' remaining amount and its balance until the amount runs out. Example: 150 over balances 100
    ''' and 80 gives Pay 100, then 50, then 0 for any later rows.
    ''' </summary>
    Sub Set_Amount(ByVal vl As Decimal)
        If DataGridView1.Columns.Count > 0 Then
            ' Sorting reorders the grid rows, so the loop walks them in due-date order.
            DataGridView1.Sort(DataGridView1.Columns("Due_date"), System.ComponentModel.ListSortDirection.Ascending)
            Dim amt As Decimal = vl
            For Each r As DataGridViewRow In DataGridView1.Rows
                Dim doc_type = r.Cells("doc_type").Value
                ' Discount and credit rows are never filled automatically; their Pay is left as it
                ' is.
                If doc_type = "Discount" OrElse doc_type = "Credit" Then
                    Continue For
                End If
                ' Once the amount is used up, every remaining row is set to zero.
                If amt = 0 Then
                    r.Cells("Pay").Value = 0
                Else
                    ' Rows with a negative balance are not assigned, but their existing Pay is
                    ' still subtracted below.
                    If CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0)) >= 0 Then
                        If amt <= CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0)) AndAlso amt > 0 Then
                            r.Cells("Pay").Value = Format(amt, Currency_Format)
                        Else
                            r.Cells("Pay").Value = Format(mycon.IsNull(r.Cells("Balance_Due").Value, 0), Currency_Format)

                        End If
                    End If
                    ' Subtracts whatever Pay the row now holds; writing Pay also fires
                    ' CellValueChanged, which clamps the value, ticks Select and refreshes totals
                    ' unless txt_amt has focus.
                    amt -= mycon.IsNull(r.Cells("Pay").Value, 0)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sums Pay over rows whose Select is ticked, so negative Pay on ticked credit or return rows
    ''' lowers the total.
    ''' </summary>
    Function Get_Total_Amount_Selected_To_Pay() As Decimal
        Dim amt As Decimal
        For Each r As DataGridViewRow In DataGridView1.Rows
            ' A null Select cell counts as not ticked.
            If mycon.IsNull(r.Cells("Select").Value, 0) = True Then
                amt += CDec(mycon.IsNull(r.Cells("Pay").Value, 0))
            End If
        Next
        Return amt
    End Function


    ''' <summary>
    ''' Typing a numeric total clears every Select and Pay and unchecks select-all, so allocations
    ''' start again; while txt_amt has focus CellValueChanged exits early, so these writes do not
    ''' recompute totals. Non-numeric text zeroes the automatic allocation through Set_Amount(0).
    ''' </summary>
    Private Sub txt_amount_TextChanged(sender As Object, e As EventArgs) Handles txt_amt.TextChanged
        If txt_amt.Focused Then
            If IsNumeric(txt_amt.Text) Then
                For Each r As DataGridViewRow In DataGridView1.Rows
                    r.Cells("Select").Value = False
                    r.Cells("Pay").Value = 0
                Next
                ' CheckBox1 does not have focus here, so its handler leaves the rows as they are.
                CheckBox1.Checked = False
            Else
                Set_Amount(0)
            End If

        End If
    End Sub
#Region "Check Values"
    ''' <summary>
    ''' Checks the entry in order and returns False at the first failure after a message and a focus
    ''' move: customer, rate, amount, a non-zero amount or due total, then any surplus confirmation
    ''' and, for cheque sources, a cheque reference.
    ''' </summary>
    Function Check_Values() As Boolean
        If txt_cust_name.Text = "" Then
            MsgBox("Please,choose customer!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' With no customer name, the picker is opened straight away so one can be chosen.
            TextBox4_DoubleClick(Me, New EventArgs())
            Return False
        End If
        If mycon.IsNull(txt_rate.Text, "") = "" Then
            MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_rate.Focus()
            Return False
        End If
        If Not IsNumeric(txt_rate.Text) Then

            MsgBox("please,enter currency rate numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_rate.Focus()
            Return False
        End If
        ' The rate must be above zero because Button10 divides every saved amount by it.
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
        If Not IsNumeric(txt_amt.Text) Then
            MsgBox("please,enter amount numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If
        ' Rejected when both the typed amount and the outstanding total are zero, since there is
        ' nothing to receive.
        If CDec(mycon.IsNull(txt_amt.Text, 0)) = 0 AndAlso CDec(mycon.IsNull(lbl_tot_amount.Text, 0)) = 0 Then
            MsgBox("Can not continue this amount.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If
        If CDec(mycon.IsNull(txt_amt.Text, 0)) = 0 AndAlso CDec(mycon.IsNull(lbl_tot_amount.Text, 0)) = 0 Then
            If CBool(Get_Paid_From_Credit()) Then
                MsgBox("Can not continue this amount.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Return False
            End If
        End If
        Dim amt As Decimal = Get_Paid_From_Credit()
        Dim tot_doc_amt As Decimal = Get_Total_Amount_Selected_To_Pay()
        ' Surplus is the typed amount minus what is allocated to ticked rows; 500 typed against
        ' 300 ticked leaves 200, which Button10 saves as a customer credit line.
        Dim tot_credit As Decimal = CDec(mycon.IsNull(txt_amt.Text, 0)) - tot_doc_amt
        If tot_credit > 0 Then

            ' The prompt depends on the outstanding total: with nothing due the whole surplus
            ' raises the customer's account, otherwise the collection exceeds the dues and the
            ' excess is kept as credit.
            Select Case CDec(mycon.IsNull(lbl_tot_amount.Text, 0))
                Case 0
                    If MsgBox("Do you want continue and increase customer account by amount " & tot_credit & " ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
                        Return False
                    End If
                Case Is > 0
                    If MsgBox("Your collection amount more than customer due amount,do you want continue and saving credit customer by amount " & tot_credit & "?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
                        Return False
                    End If
            End Select

        End If
        ' SelectedItem is the source's DataRowView; cheque sources cannot be saved without a
        ' cheque reference.
        If cmb_source.SelectedItem("acc_class") = "Cheques" Then
            If txt_cheques_ref.Text = "" Then
                MsgBox("please,enter Cheques ref.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cheques_ref.Focus()
                Return False
            End If
        End If
        Return True
    End Function
#End Region
#Region "Slq Updates"
    Function SLQ_Update_acc_receipt_voucher_header() As String
        Dim str As String
        str += "declare @counter int;declare @currentdate  datetime;"
        str += "set @currentdate = (select getdate());"
        str += "set @counter  = (select count(doc_ref) from acc_receipt_voucher_header where doc_ref=@doc_ref); "
        str += "if @counter > 0 begin    update  acc_receipt_voucher_header set method_name=@method_name,pay_mode=@pay_mode,doc_date=@doc_date, cust_code=@cust_code, cust_name=@cust_name, collect_method=@collect_method, rate=@rate, amount=@amount, ref_no=@ref_no, ref_date=@ref_date, bank_name=@bank_name, note=@note,foriegn_tran_amt=@foriegn_tran_amt,branch_code=@branch_code,user_id=@user_id where doc_ref=@doc_ref     end;"
        str += "if @counter = 0 begin  insert into acc_receipt_voucher_header (pay_mode,doc_ref, doc_date, cust_code, cust_name, collect_method, rate, amount, ref_no, ref_date, bank_name, note,modify_date,foriegn_tran_amt,method_name,branch_code,status,user_id) values (@pay_mode,@doc_ref, @doc_date, @cust_code, @cust_name, @collect_method, @rate, @amount, @ref_no, @ref_date, @bank_name, @note,@currentdate,@foriegn_tran_amt,@method_name,@branch_code,'P',@user_id)   end ;"
        Return str
    End Function
#End Region
    ''' <summary>
    ''' Transaction of the current save; it is shared with the error and Finally paths of
    ''' Button10_Click.
    ''' </summary>
    Dim myTrans As SqlTransaction
    ''' <summary>
    ''' Saves the voucher: validates, opens one connection and transaction, upserts the header,
    ''' replaces the detail lines, writes per-type side records and any surplus credit line, posts
    ''' the double entry and PDC row, commits, then prints. Any exception before Commit leaves
    ''' nothing committed.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' A payment source must be chosen before any other check runs.
        If IsNothing(cmb_source.SelectedValue) Then
            MsgBox("please,choose payment method!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If
        If Not IsNumeric(txt_amt.Text) Then
            MsgBox("Please,enter amount", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If
        ' Negative receipts are refused before the wider checks in Check_Values.
        If mycon.IsNull(txt_amt.Text, 0) < 0 Then
            MsgBox("Please,enter amount,can not process payment less than 0 value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If
        If Check_Values() = False Then Return
        Dim rate As Double = mycon.IsNull(txt_rate.Text, 0)
        Dim doc_ref As String
        ' A filled reference means the voucher is being saved again; otherwise a new one is
        ' generated inside the transaction below.
        If txt_doc_ref.Text <> "" Then
            doc_ref = txt_doc_ref.Text
        End If
        Dim _cn As SqlClient.SqlConnection = GetConnection(60)
        ' This one command carries every statement of the save; each step clears its parameters
        ' and resets its type and text before running.
        Dim cmd As SqlClient.SqlCommand = _cn.CreateCommand
        cmd.CommandType = CommandType.StoredProcedure
        ' Start a local transaction.
        myTrans = _cn.BeginTransaction()
        ' Must assign both transaction object and connection
        ' to Command object for a pending local transaction
        cmd.Connection = _cn
        cmd.Transaction = myTrans
        Try

            If txt_doc_ref.Text = "" Then
                ' Generates a reference with the "RV" prefix on the transactional command, so it
                ' shares the same transaction as the writes.
                doc_ref = Auto_Generate(cmd, "RV")
            End If
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = Me.SLQ_Update_acc_receipt_voucher_header()
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            ' Dates are passed as text formatted with GlobalDatedFromat.
            cmd.Parameters.AddWithValue("@doc_date", Format(dt_doc.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@cust_code", txt_customer.Text)
            cmd.Parameters.AddWithValue("@collect_method", cmb_source.SelectedValue)
            cmd.Parameters.AddWithValue("@rate", rate)
            ' The header keeps the amount divided by the rate next to the typed amount; 300 typed
            ' at rate 3 stores amount 100 and foriegn_tran_amt 300.
            cmd.Parameters.AddWithValue("@amount", CDbl(mycon.IsNull(txt_amt.Text, 0)) / rate)
            cmd.Parameters.AddWithValue("@ref_no", txt_cheques_ref.Text)
            cmd.Parameters.AddWithValue("@ref_date", Format(dt_cheque_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@bank_name", "")
            cmd.Parameters.AddWithValue("@note", txt_note.Text)
            cmd.Parameters.AddWithValue("@cust_name", txt_cust_name.Text)
            cmd.Parameters.AddWithValue("@foriegn_tran_amt", CDec(txt_amt.Text))
            ' pay_mode takes the source's class (Cash, Cheques and so on) from the combo row.
            cmd.Parameters.AddWithValue("@pay_mode", cmb_source.SelectedItem("acc_class"))
            cmd.Parameters.AddWithValue("@method_name", cmb_currency.Text)
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            cmd.Parameters.AddWithValue("@user_id", usr_id)

            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' Removes the voucher's old detail lines first so saving an existing voucher again
            ' replaces its lines instead of adding duplicates.
            cmd.CommandText = "delete acc_receipt_voucher_details where doc_ref=@doc_ref;"
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()
            Dim strupdatesql As String
            For Each r As DataGridViewRow In DataGridView1.Rows
                ' Only rows with a non-zero Pay and a ticked Select become detail lines.
                If mycon.IsNull(r.Cells("Pay").Value, 0) = 0 Then
                    Continue For
                End If
                If mycon.IsNull(r.Cells("Select").Value, 0) = False Then
                    Continue For
                End If
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "insert into acc_receipt_voucher_details (doc_ref, collect_from_doc_ref, amount, collect_from_doc_type,doc_amt_due,rate,doc_tran_amt,foriegn_tran_amt,status,branch_code) values (@doc_ref, @collect_from_doc_ref, @amount, @collect_from_doc_type,@doc_amt_due,@rate,@doc_tran_amt,@foriegn_tran_amt,'P',@branch_code)"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@collect_from_doc_ref", r.Cells("doc_ref").Value)
                ' Stored amounts are divided by the rate; doc_amt_due is Local_Amt - Paid -
                ' Pay/rate, e.g. 100 - 20 - 60 = 20 still owed at rate 1.
                cmd.Parameters.AddWithValue("@amount", r.Cells("Pay").Value / rate)
                cmd.Parameters.AddWithValue("@collect_from_doc_type", r.Cells("doc_type").Value)
                cmd.Parameters.AddWithValue("@doc_amt_due", (r.Cells("Local_Amt").Value - r.Cells("Paid").Value) - (r.Cells("Pay").Value / rate))
                cmd.Parameters.AddWithValue("@rate", rate)
                cmd.Parameters.AddWithValue("@doc_tran_amt", r.Cells("Local_Amt").Value)
                cmd.Parameters.AddWithValue("@foriegn_tran_amt", r.Cells("Pay").Value)
                ' Each detail line keeps the branch of the document it settles, not the current
                ' branch.
                cmd.Parameters.AddWithValue("@branch_code", r.Cells("branch_code").Value)
                cmd.ExecuteNonQuery()
                ' Extra writes depend on the document type; all other types get only the detail
                ' line.
                Select Case r.Cells("doc_type").Value
                    Case "Discount"
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        ' Linking the discount to this voucher removes it from later loads, since
                        ' the discount query only returns rows whose voucher_ref is null.
                        strupdatesql &= " update so_in_discount set voucher_ref=@doc_ref where doc_ref=@collect_from_doc_ref"
                        cmd.CommandText = strupdatesql
                        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                        cmd.Parameters.AddWithValue("@collect_from_doc_ref", r.Cells("doc_ref").Value)
                        cmd.ExecuteNonQuery()
                    Case "BILL"
                        ' A BILL row writes a CUST_TRAN entry whose balance is amt_to_pay minus
                        ' amt, and lowers CUST_STAT.cridit by the same amount in the same batch.
                        strupdatesql = "insert into CUST_TRAN (shift_id, code, name, amt_to_pay, amt, bal,branch_code) values (@shift_id, @code, @name, @amt_to_pay, @amt, (@amt_to_pay-@amt),@branch_code)"
                        strupdatesql &= "update CUST_STAT set cridit=(cridit-@amt),modifiy_date=(getdate()) where code=@code"
                        cmd.CommandText = strupdatesql
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@code", txt_customer.Text)
                        cmd.Parameters.AddWithValue("@name", txt_cust_name.Text)
                        cmd.Parameters.AddWithValue("@amt_to_pay", r.Cells("Pay").Value / rate)
                        cmd.Parameters.AddWithValue("@amt", r.Cells("Pay").Value / rate)
                        cmd.Parameters.AddWithValue("@shift_id", 0)
                        cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                        cmd.ExecuteNonQuery()
                        Dim cust_tran_no As Integer
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        ' Reads the highest receipt number for the customer inside the same
                        ' transaction, taken as the CUST_TRAN row just inserted and used as the
                        ' key of the detail row.
                        cmd.CommandText = "(select max(recipt_no) from CUST_TRAN where code=@code)"
                        cmd.Parameters.AddWithValue("@code", txt_customer.Text)
                        Dim dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.HasRows = True Then
                            dr.Read()
                            cust_tran_no = dr(0)
                        End If
                        dr.Close()
                        dr.Dispose()
                        cmd.CommandText = "insert into CUST_TRAN_DETAILS (recipt_no, cust_code, bill_no, amt, balance,branch_code) values (@recipt_no, @cust_code, @bill_no, @amt, @balance,@branch_code)"
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@recipt_no", cust_tran_no)
                        cmd.Parameters.AddWithValue("@bill_no", r.Cells("doc_ref").Value)
                        cmd.Parameters.AddWithValue("@cust_code", txt_customer.Text)
                        cmd.Parameters.AddWithValue("@amt", r.Cells("Pay").Value / rate)
                        ' The saved balance is the row's Balance_Due divided by the rate.
                        cmd.Parameters.AddWithValue("@balance", r.Cells("Balance_Due").Value / rate)
                        cmd.Parameters.AddWithValue("@branch_code", r.Cells("branch_code").Value)
                        cmd.ExecuteNonQuery()
                End Select
            Next

            Dim paid As Decimal = Get_Paid_From_Credit()
            Dim doc_due_amt As Decimal = mycon.IsNull(Get_Total_Amount_Selected_To_Pay(), 0)
            ' Recomputes the surplus exactly as Check_Values did; only a positive surplus is
            ' stored.
            Dim tot_credit As Decimal = CDec(mycon.IsNull(txt_amt.Text, 0)) - doc_due_amt
            If tot_credit > 0 Then
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' The credit line has 'Credit' as both type and source ref, which is how the
                ' second load query finds it later; with status left null it counts as posted
                ' there because that query reads isnull(status,'P').
                strupdatesql = "insert into acc_receipt_voucher_details (doc_ref, collect_from_doc_ref, amount, collect_from_doc_type,doc_amt_due,rate,doc_tran_amt,foriegn_tran_amt) values (@doc_ref, @collect_from_doc_ref, @amount, @collect_from_doc_type,@doc_amt_due,@rate,@doc_tran_amt,@foriegn_tran_amt)"
                cmd.CommandText = strupdatesql
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@collect_from_doc_ref", "Credit")
                ' For 500 received, 300 allocated and rate 1, the credit line holds 200.
                cmd.Parameters.AddWithValue("@amount", tot_credit / rate)
                cmd.Parameters.AddWithValue("@collect_from_doc_type", "Credit")
                cmd.Parameters.AddWithValue("@doc_amt_due", 0)
                cmd.Parameters.AddWithValue("@rate", rate)
                cmd.Parameters.AddWithValue("@doc_tran_amt", tot_credit)
                cmd.Parameters.AddWithValue("@foriegn_tran_amt", tot_credit)
                cmd.ExecuteNonQuery()

            End If

            ' Post to accounts: Receipt Voucher (RV)
            Try
                ' customer AR account
                Dim cust_acc As String = Nothing
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' The customer's ledger account comes from cust_master; an empty one aborts the
                ' whole save.
                cmd.CommandText = "SELECT acc_ref FROM cust_master WHERE code=@code"
                cmd.Parameters.AddWithValue("@code", txt_customer.Text)
                Dim scCust As Object = cmd.ExecuteScalar()
                cust_acc = If(scCust IsNot Nothing AndAlso Not IsDBNull(scCust), CStr(scCust), "")
                If cust_acc = "" Then Throw New ApplicationException("Customer account not configured.")

                ' Amount (local currency)
                Dim doc_tran_amt As Decimal = CDbl(Currency(CDec(mycon.IsNull(txt_amt.Text, 0D)), False)) / rate
                ' Posting a zero amount is refused and rolls back the save.
                If doc_tran_amt = 0 Then Throw New ApplicationException("Amount cannot be zero.")
                Dim drAmt As Decimal = doc_tran_amt
                ' A positive receipt is posted negative on the customer account, e.g. 100 becomes
                ' -100 there and +100 on the payment account, so the two lines sum to zero.
                If doc_tran_amt > 0 Then drAmt = doc_tran_amt * -1 ' credit the customer account

                ' Payment account based on selected source type
                Dim acc_type As String = CStr(cmb_source.SelectedItem("acc_class"))
                Dim source_val As String = CStr(cmb_source.SelectedValue)
                Dim pdc_acc_ref As String = CStr(mycon.IsNull(get_system_parameter_value("pdc_Acc_ref"), ""))
                Dim pos_credit_card_acc_ref As String = CStr(mycon.IsNull(get_system_parameter_value("pos_credit_card_Acc_ref"), ""))
                Dim cr_acc As String = ""
                ' Cash posts to the source's own account; cheques and transfers post to the
                ' pdc_Acc_ref system account; cards post to pos_credit_card_Acc_ref; any other
                ' class aborts the save.
                Select Case acc_type
                    Case "Cash"
                        cr_acc = source_val
                    Case "Cheques", "Transfer"
                        cr_acc = pdc_acc_ref
                    Case "Credit Card"
                        cr_acc = pos_credit_card_acc_ref
                    Case Else
                        Throw New ApplicationException("Invalid payment mode: " & acc_type)
                End Select
                ' A missing system account for the chosen mode also aborts the save.
                If cr_acc = "" Then Throw New ApplicationException("Payment account not configured.")

                ' Builds the double entry for the voucher; the PDC lookup and the header sync
                ' below query by ent.tran_ref as it stands after Update_Tran.
                Dim ent As New LanriDex.Accounts.DoubleEntery()
                ent.tran_ref = 0
                ent.tran_date = dt_doc.Value
                ent.from_doc_ref = doc_ref
                ent.from_doc_type = "RV"
                ent.sub_code = txt_customer.Text
                ent.sub_name = txt_cust_name.Text
                ent.Description = "Receipt Voucher"
                ent.Enteries = New List(Of LanriDex.Accounts.AccountEntery)()
                Dim cur As String = CStr(cmb_currency.SelectedValue)
                ' First line: customer account with the negated amount; both lines carry the same
                ' currency, rate and user.
                ent.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {.user_id = usr_id, .curr_code = cur, .rate = rate, .amt = CDec(drAmt), .acc_ref = cust_acc, .descr = ent.Description})
                ent.Enteries.Add(New LanriDex.Accounts.AccountEntery() With {.user_id = usr_id, .curr_code = cur, .rate = rate, .amt = CDec(doc_tran_amt), .acc_ref = cr_acc, .descr = ent.Description})

                ' Posts on the same connection and transaction, so a later failure rolls the
                ' ledger entry back too; a False result aborts.
                Dim ok As Boolean = LanriDex.Accounts.Transactions.Update_Tran(ent, cmd.Connection, cmd.Transaction, usr_id, Default_Currency_Code, 0)
                If Not ok Then Throw New ApplicationException("Failed to post Receipt Voucher (RV).")

                ' Cheque, transfer or card: create PDC entry
                If (acc_type = "Cheques" OrElse acc_type = "Transfer" OrElse acc_type = "Credit Card") Then
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' Finds the latest ledger row of this transaction on the payment account, so
                    ' the PDC record can point at it.
                    cmd.CommandText = "SELECT MAX(tran_id) FROM acc_trans_master WHERE tran_ref=@ref AND acc_ref=@acc"
                    cmd.Parameters.AddWithValue("@ref", ent.tran_ref)
                    cmd.Parameters.AddWithValue("@acc", cr_acc)
                    Dim acc_id As Integer = CInt(cmd.ExecuteScalar())
                    ' The PDC row is written only when such a ledger row is found.
                    If acc_id > 0 Then
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = "INSERT INTO acc_pdc_master (pdc_tran_type,pdc_tran_ref,pdc_mode,pdc_acc_ref,acc_tran_id,acc_tran_ref, tran_date,bank_ref,bank_acc_ref,cheque_date,from_doc_ref,from_doc_type,cheque_ref) VALUES ('CUST',@cust,@mode,@pdc_acc,@acc_id,@ref,@tdate, @bank_ref,@bank_acc,@chq_date,@doc_ref,'RV',@cheque_ref)"
                        cmd.Parameters.AddWithValue("@cust", txt_customer.Text)
                        cmd.Parameters.AddWithValue("@mode", acc_type)
                        cmd.Parameters.AddWithValue("@pdc_acc", cr_acc)
                        cmd.Parameters.AddWithValue("@acc_id", acc_id)
                        cmd.Parameters.AddWithValue("@ref", ent.tran_ref)
                        cmd.Parameters.AddWithValue("@tdate", Me.dt_doc.Value)
                        ' bank_ref is the source's own code column, while bank_acc is its ledger
                        ' account from SelectedValue.
                        cmd.Parameters.AddWithValue("@bank_ref", CStr(cmb_source.SelectedItem("code")))
                        cmd.Parameters.AddWithValue("@bank_acc", source_val)
                        ' Card receipts have no cheque date, so null is stored.
                        If acc_type = "Credit Card" Then
                            cmd.Parameters.AddWithValue("@chq_date", DBNull.Value)
                        Else
                            cmd.Parameters.AddWithValue("@chq_date", Me.dt_cheque_date.Value)
                        End If
                        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                        cmd.Parameters.AddWithValue("@cheque_ref", txt_cheques_ref.Text)
                        cmd.ExecuteNonQuery()
                    End If
                End If

                ' Sync header amount from debit lines
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' Sets the transaction header amount to the sum of its positive drAmt lines, i.e.
                ' the debit side of the entry.
                cmd.CommandText = "UPDATE acc_tran_header SET amt = (SELECT ISNULL(SUM(ISNULL(drAmt,0)),0) FROM acc_trans_master WHERE tran_ref=@ref AND ISNULL(drAmt,0)>0) WHERE tran_ref=@ref;"
                cmd.Parameters.AddWithValue("@ref", ent.tran_ref)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ' Wraps any posting error with context and rethrows it to the outer Catch, so the
                ' transaction is never committed.
                Throw New ApplicationException("Receipt Voucher (RV) posting failed: " & ex.Message, ex)
            End Try

            ' Attempt to commit the transaction.
            myTrans.Commit()
            ' Disables saving after a successful commit; clear() enables it again for the next
            ' voucher.
            Button10.Enabled = False
            If Not IsNothing(_cn) Then
                If _cn.State = ConnectionState.Open Then
                    _cn.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            _cn.Dispose()
            cmd.Dispose()
            GC.Collect()
            MsgBox("Sucessfully Update", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Shows the saved reference, then prints it through the receipt voucher print form
            ' without displaying that form.
            txt_doc_ref.Text = doc_ref
            Dim _frm As New pop_receipt_voucher
            _frm.txtDocRefFrom.Text = txt_doc_ref.Text
            _frm.MaskedTextBox1.Text = ""
            _frm.MaskedTextBox2.Text = ""
            _frm.btnPrint_Click(Me, New EventArgs())
        Catch ex As Exception
            Try
                ' Disposing a transaction that was not committed rolls it back, so none of this
                ' save's writes remain.
                myTrans.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex2 As SqlException
                ' This catch block will handle any errors that may have occurred
                ' on the server that would cause the rollback to fail, such as
                ' a closed connection.
                If myTrans.Connection IsNot Nothing Then
                    Console.WriteLine("An exception of type " & ex2.GetType().ToString() & " was encountered while attempting to roll back the transaction.")
                End If
            End Try
            Console.WriteLine("An exception of type " & ex.[GetType]().ToString() & "was encountered while inserting the data.")
            Console.WriteLine("Neither record was written to database.")

        Finally
            ' Runs after success and failure alike, disposing the transaction, command and
            ' connection once more.
            myTrans.Dispose()
            cmd.Dispose()
            _cn.Dispose()
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Sums Pay over Credit and Discount rows, which usually hold negative amounts; on an exception
    ''' it shows the message and returns the default Decimal, zero.
    ''' </summary>
    Function Get_Paid_From_Credit() As Decimal
        Try
            Dim paid As Decimal
            For Each r As DataGridViewRow In DataGridView1.Rows
                Dim code = r.Cells("doc_type").Value
                If code = "Credit" OrElse code = "Discount" Then
                    paid += r.Cells("Pay").Value
                End If
            Next
            Return paid
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Ends the edit as soon as a Select checkbox is clicked so CellValueChanged fires at once
    ''' rather than when the cell is left.
    ''' </summary>
    Private Sub DataGridView1_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseUp
        Dim colnm As Integer = e.ColumnIndex
        Select Case colnm
            Case DataGridView1.Columns("Select").Index
                DataGridView1.EndEdit()
        End Select
    End Sub

    ''' <summary>
    ''' Text typed into Pay that is not numeric is replaced by zero; ParsingApplied tells the grid
    ''' the parsed value is final.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then Exit Sub
        Dim colnm As Integer = e.ColumnIndex
        Select Case colnm
            Case DataGridView1.Columns("Pay").Index
                If Not IsNumeric(e.Value) Then
                    Dim v As Decimal = 0D
                    e.Value = v
                End If
                e.ParsingApplied = True
        End Select
    End Sub

    ''' <summary>
    ''' Re-entry guard: the value-changed handler writes Pay and Select cells, which would raise the
    ''' same event again.
    ''' </summary>
    Private _inChange As Boolean = False

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' Also skipped for header cells and while txt_amt has focus, so bulk resets from the
        ' amount box do not recompute anything.
        If _inChange OrElse e.RowIndex < 0 OrElse txt_amt.Focused Then Exit Sub
        Try
            _inChange = True

            Dim r = DataGridView1.Rows(e.RowIndex)
            ' Balance and Pay are read before the edited column is checked, so both cases use the
            ' row's current balance.
            Dim due = CDec(mycon.IsNull(r.Cells("Balance_Due").Value, 0D))
            Dim pay = CDec(mycon.IsNull(r.Cells("Pay").Value, 0D))
            Select Case DataGridView1.Columns(e.ColumnIndex).Name
                Case "Pay"

                    ' Clamp pay within bounds
                    If due > 0 Then
                        ' Pay is kept between zero and the balance on the balance's side: due 100
                        ' turns 150 into 100 and -20 into 0; due -50 turns -80 into -50 and 10
                        ' into 0; due 0 forces 0.
                        pay = Math.Max(0D, Math.Min(pay, due))
                    ElseIf due < 0 Then
                        pay = Math.Min(0D, Math.Max(pay, due))
                    Else
                        pay = 0D
                    End If
                    ' Writing the clamped value back does not re-enter because _inChange is set.
                    r.Cells("Pay").Value = pay
                    ' sync Select with Pay
                    r.Cells("Select").Value = (pay <> 0D)
                    Update_Total()
                Case "Select"
                    Dim isOn = CBool(mycon.IsNull(r.Cells("Select").Value, False))
                    ' Ticking a row pays its full balance, unticking clears its Pay; totals are
                    ' then recomputed.
                    r.Cells("Pay").Value = If(isOn, due, 0D)
                    Update_Total()
            End Select

        Catch ex As Exception
            MsgBox("CellValueChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' Always cleared so a failure cannot leave the grid handler switched off.
            _inChange = False
        End Try
    End Sub

    ''' <summary>
    ''' Opens the receipt voucher print form without blocking, prefilled with the current voucher
    ''' and customer.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim _frm As New pop_receipt_voucher
        _frm.BringToFront()
        _frm.txtDocRefFrom.Text = txt_doc_ref.Text
        _frm.txtfromcust.Text = txt_customer.Text
        _frm.Show()
        _frm.BringToFront()
    End Sub

    Private Sub cmb_source_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_source.SelectedIndexChanged

        Try
            ' When the rate has changed since Rate_Changed last ran, balances are recomputed and
            ' the typed amount is spread again over the documents.
            If Current_rate <> CDbl(mycon.IsNull(txt_rate.Text, 1)) Then
                Update_Total()
                If IsNumeric(txt_amt.Text) Then
                    Set_Amount(mycon.IsNull(txt_amt.Text, 0))
                End If
            End If
            ' Shows the bank panel for cheques, transfers and cards, with the cheque date hidden
            ' for cards; an error here, such as no selected item, is swallowed.
            Dim acctype As String = cmb_source.SelectedItem("acc_class").ToString
            Select Case acctype
                Case "Cash"
                    pnl_bank.Visible = False
                Case "Cheques", "Transfer"
                    Label6.Visible = True
                    dt_cheque_date.Visible = True
                    pnl_bank.Visible = True
                Case "Credit Card"
                    Label6.Visible = False
                    dt_cheque_date.Visible = False
                    pnl_bank.Visible = True
            End Select
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Set in Load from the "receiptvoucherdocument" parameter; gates load_customer_document.
    ''' </summary>
    Public Property Document_Selection As Boolean

    ''' <summary>
    ''' Preloads the customer passed in through From_Cust_Code after Load has set up the combos and
    ''' the document flag.
    ''' </summary>
    Private Sub frm_receipt_voucher_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not IsNothing(From_Cust_Code) Then
            Load_Customer_Details(From_Cust_Code)
            load_customer_document(From_Cust_Code)
            ' Setting the code fires TextChanged, which loads the documents and name a second
            ' time.
            txt_customer.Text = From_Cust_Code
        End If
    End Sub

    ''' <summary>
    ''' Every edit of the rate, including ones made by code, recomputes balances and rescales Pay.
    ''' </summary>
    Private Sub txt_rate_TextChanged(sender As Object, e As EventArgs) Handles txt_rate.TextChanged
        Rate_Changed()
    End Sub

    ''' <summary>
    ''' Opens the voucher search dialog limited to receipt vouchers.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim _frm As New frm_find_voucher
        _frm.doc_type = "RV"
        _frm.ShowDialog()

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Opens the bank master dialog modally.
    ''' </summary>
    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        Dim _frm As New frm_bank_master

        _frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Prints the customer's open documents between two dates picked in a dialog, together with the
    ''' company table, through a Crystal report.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            If dst_documents.Tables(0).Rows.Count = 0 Then
                MsgBox("There is no data to print it!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim _pop As New pop_date_period()
            ' The dialog starts at the earliest and latest document dates in the loaded table.
            Dim min_date As Date = dst_documents.Tables(0).Compute("min(doc_date)", "")
            Dim max_date As Date = dst_documents.Tables(0).Compute("max(doc_date)", "")
            _pop.DateTimePicker1.Value = min_date
            _pop.DateTimePicker2.Value = max_date
            If _pop.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim bindingSrc As BindingSource = New BindingSource(dst_documents, dst_documents.Tables(0).TableName)
                ' Dates are written into the row filter as text in GlobalDatedFromat, matching how
                ' the form formats dates elsewhere.
                bindingSrc.Filter = "doc_date >='" & Format(_pop.DateTimePicker1.Value, GlobalDatedFromat) & "' and doc_date <='" & Format(_pop.DateTimePicker2.Value, GlobalDatedFromat) & "'"
                ' ToTable copies only the filtered rows into a separate table for the report.
                Dim table As DataTable = CType(bindingSrc.List, DataView).ToTable()
                table.TableName = "doc_summary"
                Dim ds As DataSet = New DataSet()
                ds.Tables.Add(table)
                Dim strsqlcommand As String = "select * from COMPANY_MASTER;"
                Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(strsqlcommand, Code.GetConnection(60))
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
                ' COMPANY_MASTER becomes the second table in ds, which the names set below and the
                ' report's tables rely on.
                da.Fill(ds, "COMPANY_MASTER")
                cmd.Connection.Dispose()
                ds.Tables(0).TableName = "doc_summary"
                ds.Tables(1).TableName = "COMPANY_MASTER"
                Dim _frmreport As New frmReports_Viewer
                Dim _rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                Dim rptpath As String
                ' Language 1 loads the English report file from Report_Path, any other language
                ' loads the other file; either way a missing file falls back to the built-in
                ' English report class.
                If default_language_master_id <> 1 Then
                    rptpath = mycon.con.Report_Path & "\rpt_summary_customer_non_paid_ar.rpt"
                    If Not System.IO.File.Exists(rptpath) Then
                        _rpt = New rpt_summary_customer_non_paid_en()
                    Else
                        _rpt.Load(rptpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    rptpath = mycon.con.Report_Path & "\rpt_summary_customer_non_paid_en.rpt"
                    If Not System.IO.File.Exists(rptpath) Then
                        _rpt = New rpt_summary_customer_non_paid_en()
                    Else
                        _rpt.Load(rptpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
                ' Adds customer code and name columns, only when code is absent, so every report
                ' row can show the customer.
                If Not ds.Tables(0).Columns.Contains("code") Then
                    ds.Tables(0).Columns.Add("code", GetType(String))
                    ds.Tables(0).Columns.Add("name", GetType(String))
                End If
                For Each dr As DataRow In ds.Tables(0).Rows
                    dr("code") = txt_customer.Text
                    dr("name") = txt_cust_name.Text
                Next
                _rpt.SetDataSource(ds)
                _rpt.Database.Tables("doc_summary").SetDataSource(ds.Tables("doc_summary"))
                _rpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))
                ' The report's curr parameter receives the currency's decimal count; the date
                ' parameters are left blank.
                _rpt.SetParameterValue("curr", Default_Currency_Decimal)
                _rpt.SetParameterValue("fromdate", "")
                _rpt.SetParameterValue("todate", "")
                _frmreport.CrystalReportViewer1.ReportSource = _rpt
                _frmreport.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick

    End Sub
    ''' <summary>
    ''' Double-clicking a document reference prints that invoice, through the special-production
    ''' invoice report when Business_type is SpecialProduction and the standard invoice report
    ''' otherwise.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        Dim colnm As Integer = e.ColumnIndex
        Select Case colnm
            Case DataGridView1.Columns("doc_ref").Index
                Select Case Business_type
                    Case LanriDex.LanriDex.BusinessType.SpecialProduction
                        Dim _fr As New frm_mn_SalesInvoice_Report
                        _fr.rd_details.Checked = True
                        ' The same reference is used as both ends of the print range, so only this
                        ' document is printed.
                        _fr.txtDocRefFrom.Text = DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value.ToString()
                        _fr.txtDocRefTo.Text = DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value.ToString()
                        _fr.btnPrint_Click(Me, New EventArgs)
                    Case Else
                        Dim _fr As New frmSalesInvoice_Report
                        _fr.txtDocRefFrom.Text = DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value.ToString()
                        _fr.txtDocRefTo.Text = DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value.ToString()
                        _fr.btnPrint_Click(Me, New EventArgs)
                End Select
            Case DataGridView1.Columns("paid").Index
        End Select
    End Sub

    ''' <summary>
    ''' For an existing customer, opens the permitted-discount dialog and then reloads the documents
    ''' so that any new discount rows appear in the grid.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If load_info() = True Then

            Dim diso As New frm_permited_discount
            diso.txt_cust_ref.Text = txt_customer.Text
            diso.txt_cust_name.Text = txt_cust_name.Text
            diso.ShowDialog()
            load_customer_document(txt_customer.Text)
        End If
    End Sub

    Private Sub txt_cheques_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_cheques_ref.TextChanged

    End Sub
End Class
