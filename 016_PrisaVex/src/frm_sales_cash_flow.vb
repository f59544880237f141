' Builds a daily cash-flow view for the date picked in DateTimePicker1, optionally narrowed to one
' payment account chosen in cmb_acc, shows it in DataGridView1, and prints it through a Crystal
' report. The SQL builders return one batch of many separate SELECTs. Each SELECT emits the same
' ten aliased columns, and outgoing money is negated so the column sum is the net movement.
' load_report picks a builder by date, runs the batch, and folds the resulting tables into one
' table for the grid and the total. GetAcc_Name must run first, as the Load handler does, because
' it fills both the account list and BoxesList, which the "-1" (all accounts) query depends on.
' Double-clicking a row opens the document report that matches its hidden doc_type, and btn_print
' copies the same data into a report dataset.
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine

Public Class frm_sales_cash_flow

  ''' <summary>
  ''' Connection cached across calls to Connect; it is replaced whenever it is missing or not open.
  ''' </summary>
  Private cn_ As SqlClient.SqlConnection
  ''' <summary>
  ''' Hands out the cached connection, fetching a fresh one through GetConnection(60) when none
  ''' exists or its State is not Open. Every SqlCommand in this form is built on this property.
  ''' </summary>
  Public Property Connect() As SqlClient.SqlConnection
    Get
      If IsNothing(cn_) Then
        cn_ = GetConnection(60)
      End If
      If Not cn_.State = ConnectionState.Open Then
        cn_ = GetConnection(60)
      End If
      ' Runs on every Get, so each command built in this form clears the ADO.NET connection pools
      ' just before it uses the returned connection.
      SqlClient.SqlConnection.ClearAllPools()
      Return cn_
    End Get
    Set(ByVal value As SqlClient.SqlConnection)
      cn_ = value
    End Set
  End Property
  ''' <summary>
  ''' Maps an English key to an Arabic label when default_language_master_id is 2 and returns the
  ''' key unchanged otherwise. It serves two purposes: the doc_name literals spliced into the SQL
  ''' builders, and the visible grid headers in load_report. Results are placed inside N'...'
  ''' literals, so a translation must not contain a bare single quote.
  ''' </summary>
  Public Function Tran(ByVal vl As String) As String

    Select Case default_language_master_id
      Case 2
        Select Case vl
          Case "Sales Invoice"
            Return "فاتورة"
          Case "Receipt Voucher"
            Return "سند قبض"
          Case "Receipt Voucher(2)"
            Return "سند قبض"
          Case "Pay Out"
            Return "سند دفع"
          Case "Pay In"
            Return "سند تحصيل"
          Case "sales_date"
            Return "التاريخ"
          Case "bill_no"
            Return "رقم السند"
          Case "descr"
            Return "نوع السند"
          Case "for"
            Return "الى"
          Case "amt"
            Return "المبلغ"
          Case "doc_type"
            Return "سند"
          Case "Sales Return"
            Return "مرتجع مبيعات"
          Case "Payment"
            Return "سند دفع"
          Case "Payment Voucher"
            Return "سند دفع"
          Case "Expense"
            Return "مصروفات"
          Case "INV"
            Return "فاتورة كاشير"
          Case "Receipt"
            Return "سند قبض"
          Case "Credit Receipt Voucher"
            Return "سند استلام بدون فواتير"
          Case "Out"
            Return "سند صرف"
          Case "In"
            Return "سند استلام من كاشير"
          Case "Debit"
            Return "سند صرف"
          Case "Manual Entery"
            Return "قيد يدوى"
          Case "Credit Sales Invoice"
            Return "مبيعات اجلة"
          Case "Credit Sales Return"
            Return "مرتجع مبيعات اجلة"
          Case "Purchase Invoice"
            Return "فاتورة مشتريات"
          Case "Purchase Return"
            Return "مرتجع مشتريات"
          ' Unknown keys, such as the grid header "Name", fall through unchanged; in any other
          ' language every key does.
          Case Else
            Return vl
        End Select
      Case Else
        Return vl
    End Select
  End Function
  Public Function Old_sql(Optional filter As String = "0") As String
    Dim s As String


    ' Receipt vouchers are counted at the header amount. The detail join serves only the credit
    ' exclusion in the next WHERE.
    s = s & "SELECT   acc_receipt_voucher_header.doc_date, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.cust_name AS Name, acc_receipt_voucher_header.cust_code AS Code,   UserMast.User_Name AS UserName, acc_receipt_voucher_header.collect_method AS acc_ref, acc_receipt_voucher_header.amount, 'Receipt Voucher' AS doc_type,   acc_receipt_voucher_header.stampdatetime AS Time, N'" & Tran("Receipt Voucher") & "' AS doc_name FROM            acc_receipt_voucher_header INNER JOIN   acc_receipt_voucher_details ON acc_receipt_voucher_header.doc_ref = acc_receipt_voucher_details.doc_ref LEFT OUTER JOIN  UserMast ON acc_receipt_voucher_header.user_id = UserMast.User_Id "
    s = s & " where isnull(acc_receipt_voucher_header.status,'P')='P' and  acc_receipt_voucher_header.doc_date=convert(datetime,@sales_date ) and  acc_receipt_voucher_details.collect_from_doc_type <> 'Credit'"


    If filter <> "-1" Then
      s = s & "  and acc_receipt_voucher_header.collect_method=@filter "
    End If

    ' Grouping on every selected header column collapses a voucher with several detail lines back
    ' to one row. For example, a 500 voucher with three details yields one row of 500, not three.
    s = s + " GROUP BY acc_receipt_voucher_header.doc_date, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.cust_name, acc_receipt_voucher_header.cust_code, UserMast.User_Name,   acc_receipt_voucher_header.collect_method, acc_receipt_voucher_header.amount, acc_receipt_voucher_header.stampdatetime "


    ' Credit receipt vouchers take the detail amount rather than the header total, so each
    ' matching detail line becomes its own row.
    s = s & "SELECT   acc_receipt_voucher_header.doc_date, acc_receipt_voucher_details.doc_ref, acc_receipt_voucher_header.cust_name AS Name,    acc_receipt_voucher_header.cust_code AS Code, UserMast.User_Name AS UserName, acc_receipt_voucher_header.collect_method AS acc_ref, acc_receipt_voucher_details.amount,  'Credit Receipt Voucher' AS doc_type, acc_receipt_voucher_header.stampdatetime AS Time, N'" & Tran("Credit Receipt Voucher") & "' AS doc_name FROM            acc_receipt_voucher_details INNER JOIN  acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref INNER JOIN   UserMast ON acc_receipt_voucher_header.user_id = UserMast.User_Id where (acc_receipt_voucher_details.collect_from_doc_ref = 'Credit') and acc_receipt_voucher_header.doc_date=convert(datetime,@sales_date ) and isnull(acc_receipt_voucher_header.status,'P')='P'  "

    If filter <> "-1" Then
      s = s & "  and acc_receipt_voucher_header.collect_method=@filter "

    End If


    ' Credit sales are invoices whose payment_acc_ref is null or '0'. They report acc_ref as the
    ' constant '0', which is why they appear only in the all-accounts and credit views.
    If filter = "-1" Or filter = "0" Then
      s = s & "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName, '0' AS acc_ref,  SO_IN_HEADER.BASE_AMT as amount, 'Sales Invoice' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" & Tran("Credit Sales Invoice") & "' as doc_name FROM            SO_IN_HEADER LEFT OUTER JOIN   UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='P' and SO_IN_HEADER.doc_type='IN' and isnull(SO_IN_HEADER.payment_acc_ref,'0')='0' and so_in_header.doc_date=convert(datetime,@sales_date ) "
    End If

    If filter = "-1" Or filter = "0" Then
      ' Returns use the same credit test as invoices, with BASE_AMT negated. An invoice of 100 and
      ' a return of 30 on the same day net to 70 in the total.
      s = s & "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName, '0' AS acc_ref,  SO_IN_HEADER.BASE_AMT*-1 as amount, 'Sales Return' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" & Tran("Credit Sales Return") & "' as doc_name FROM SO_IN_HEADER LEFT OUTER JOIN   UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='P' and SO_IN_HEADER.doc_type='SR' and isnull(SO_IN_HEADER.payment_acc_ref,'0')='0' and so_in_header.doc_date=convert(datetime,@sales_date ) "
    End If


    ' Supplier payments are negated and tied to purchase documents with status 'P'. doc_ref here
    ' is the paid document, not the voucher, and the user comes from that purchase document.
    s = s & "SELECT   acc_payment_voucher_header.doc_date, acc_payment_voucher_details.pay_for_doc_ref as doc_ref, acc_payment_voucher_header.supp_name AS Name,   acc_payment_voucher_header.supp_code AS Code, UserMast.User_Name AS UserName, acc_payment_voucher_header.payment_method as acc_ref, (acc_payment_voucher_details.amount * -1) as amount,  'Payment' AS doc_type ,acc_payment_voucher_header.stampdatetime as Time,N'" & Tran("Payment") & "' as  doc_name FROM  acc_payment_voucher_details INNER JOIN  acc_payment_voucher_header ON acc_payment_voucher_details.doc_ref = acc_payment_voucher_header.doc_ref INNER JOIN   po_po_header ON acc_payment_voucher_details.pay_for_doc_ref = po_po_header.DOC_REF LEFT OUTER JOIN UserMast ON po_po_header.USR = UserMast.User_Id  WHERE   po_po_header.status='P'  and    (acc_payment_voucher_header.doc_date = CONVERT(datetime,@sales_date )) "
    If filter <> "-1" Then
      s = s & "  and  acc_payment_voucher_header.payment_method=@filter "
    End If

    ' Payments recorded against the literal 'Debit' instead of a purchase document, also negated.
    s = s & "SELECT        acc_payment_voucher_header.doc_date, acc_payment_voucher_details.pay_for_doc_ref AS doc_ref, acc_payment_voucher_header.supp_name AS Name,                          acc_payment_voucher_header.supp_code AS Code, UserMast.User_Name AS UserName, acc_payment_voucher_header.payment_method AS acc_ref,                          acc_payment_voucher_details.amount * - 1 AS amount, 'Debit Payment' AS doc_type, acc_payment_voucher_header.stampdatetime AS Time, N'" & Tran("Debit") & "' AS doc_name FROM            acc_payment_voucher_details INNER JOIN                         acc_payment_voucher_header ON acc_payment_voucher_details.doc_ref = acc_payment_voucher_header.doc_ref LEFT OUTER JOIN                          UserMast ON acc_payment_voucher_header.user_id = UserMast.User_Id  WHERE   (acc_payment_voucher_details.pay_for_doc_ref = 'Debit')  and (isnull(acc_payment_voucher_header.status,'P')='P')  and    (acc_payment_voucher_header.doc_date = CONVERT(datetime,@sales_date )) "
    If filter <> "-1" Then
      s = s & "  and  acc_payment_voucher_header.payment_method=@filter "
    End If


    ' Expense transactions are negated. The expense account ref doubles as Code, and the expense
    ' master supplies the Name.
    s = s & "SELECT acc_expenses_trans.doc_date, acc_expenses_trans.doc_ref, acc_expenses_master.expense_name as Name, acc_expenses_trans.expense_acc_ref as Code, UserMast.User_Name as UserName, acc_expenses_trans.acc_ref, acc_expenses_trans.amt*-1 as amount ,'Expense' as doc_type,acc_expenses_trans.stampdatetime as Time,N'" & Tran("Expense") & "' as  doc_name FROM            acc_expenses_trans INNER JOIN  acc_expenses_master ON acc_expenses_trans.expense_acc_ref = acc_expenses_master.acc_ref LEFT OUTER JOIN    UserMast ON acc_expenses_trans.user_id = UserMast.User_Id where  acc_expenses_trans.doc_date = convert(datetime,@sales_date ) and acc_expenses_trans.status='P' "
    If filter <> "-1" Then
      s = s & "  and acc_expenses_trans.acc_ref=@filter "
    End If


    ' Cash-register sales are rows with a null PAYTYPE. PAYMENTGIVEN is summed per bill, paymode,
    ' stamp and acc_ref. Customer name and user are looked up through bill_mast by bill number.
    s = s & "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select name from cust_master where code=(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as Name,(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO) as Code,(select User_Name from UserMast where User_Id=(select bill_mast.user_id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as UserName,acc_ref,sum(PAYMENTGIVEN) as amount,N'INV' as doc_type,pos_bill_payment.stampdatetime as Time,N'" & Tran("INV") & "' as  doc_name  from pos_bill_payment " & vbCrLf & "                where PAYTYPE is null and pos_bill_payment.sales_date=convert(datetime,@sales_date ) group by sales_date,bill_no,paymode,stampdatetime,acc_ref "
    If filter <> "-1" Then
      ' The statement already ends in GROUP BY, so the account condition is added as HAVING on the
      ' grouped acc_ref instead of a WHERE.
      s = s & "  having pos_bill_payment.acc_ref=@filter "
    End If

    ' The same register query for payments whose PAYTYPE marks credit-customer collections. It is
    ' emitted with doc_type 'Receipt' so the double-click handler can open the POS receipt report.
    s = s & "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select name from cust_master where code=(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as Name,(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO) as Code,(select User_Name from UserMast where User_Id=(select bill_mast.user_id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as UserName,acc_ref,sum(PAYMENTGIVEN) as amount,N'Receipt' as doc_type,pos_bill_payment.stampdatetime as Time,N'" & Tran("Receipt") & "'  as  doc_name from pos_bill_payment " & vbCrLf & "where PAYTYPE = N'Collect Credit Customer' and sales_date=convert(datetime,@sales_date )  group by sales_date,bill_no,paymode,stampdatetime,acc_ref "
    If filter <> "-1" Then
      s = s & "  having pos_bill_payment.acc_ref=@filter "
    End If

    ' Register cash-out entries are negated. The pay master's English name becomes Name and pay_id
    ' becomes Code.
    s = s & "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select pay_en_name from pos_pay_master where pay_id=pos_pay_trans.pay_id) as Name,convert(varchar(50),pay_id) as Code,(select User_Name from UserMast where User_Id=pos_pay_trans.user_id) as UserName,acc_ref,amt*-1 as amount,N'Out' as doc_type,pos_pay_trans.stampdatetime as Time ,N'" & Tran("Out") & "' as  doc_name from pos_pay_trans where   pay_type='Cash Out'  and sales_date=convert(datetime,@sales_date )  "
    If filter <> "-1" Then
      s = s & "  and pos_pay_trans.acc_ref=@filter "
    End If

    ' Register cash-in entries keep their sign.
    s = s & "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select pay_en_name from pos_pay_master where pay_id=pos_pay_trans.pay_id) as Name,convert(varchar(50),pay_id) as Code,(select User_Name from UserMast where User_Id=pos_pay_trans.user_id) as UserName,acc_ref,amt as amount,N'In' as doc_type,pos_pay_trans.stampdatetime as Time,N'" & Tran("In") & "'  as  doc_name  from pos_pay_trans where   pay_type='Cash In'  and sales_date=convert(datetime,@sales_date )  "
    If filter <> "-1" Then
      s = s & "  and pos_pay_trans.acc_ref=@filter "
    End If


    ' Manual journal lines are signed as debit minus credit with nulls as 0. A line with drAmt 50
    ' gives 50, and a line with crAmt 20 gives -20.
    s = s & "SELECT   acc_tran_header.tran_date as doc_date, convert(varchar(50),acc_tran_header.tran_ref) as doc_ref,acc_tran_header.descr as Name,'0' as Code,UserMast.User_Name as UserName,  acc_trans_master.acc_ref,  (ISNULL(acc_trans_master.drAmt,0) - ISNULL(acc_trans_master.crAmt,0)) as amount,N'Manual' as doc_type ,acc_trans_master.stampdatetime as Time,N'" & Tran("Manual Entery") & "'  as  doc_name FROM            acc_tran_header INNER JOIN   acc_trans_master ON acc_tran_header.tran_ref = acc_trans_master.tran_ref INNER JOIN   UserMast ON acc_tran_header.user_id = UserMast.User_Id  where   acc_tran_header.from_doc_ref='Manual'  and acc_tran_header.tran_date=convert(datetime,@sales_date )  "

    If filter <> "-1" Then
      s = s & "  and acc_trans_master.acc_ref=@filter "
    Else
      ' In the all-accounts view, manual entries are still restricted to the bank and cash
      ' accounts collected in BoxesList, so other ledger lines stay out.
      s = s & "  and acc_trans_master.acc_ref in (" & BoxesList & ") "

    End If
    Return s
  End Function
  ''' <summary>
  ''' Builds the batch used for dates after the cutover. It shares the filter convention, the column
  ''' set and the sign rules with Old_sql. The first block depends on Business_type, and the rest
  ''' are common to every business type. There are no separate credit-only blocks: "0" simply
  ''' matches rows whose payment account is '0'.
  ''' </summary>
  Public Function new_sql(Optional filter As String = "0") As String
    Dim s As String

    Select Case Business_type
      Case LanriDex.LanriDex.BusinessType.Dental_Cinic
        ' Dental clinics read invoice payments through the appointment that carries the invoice
        ' ref, and take the patient as customer.
        s = s & "SELECT cl_sales_invoice_payment.doc_date, cl_appointment_master.inv_doc_ref AS doc_ref, cust_master.NAME AS Name, cl_appointment_master.patient_code AS Code, UserMast_1.User_Name AS UserName,  cl_sales_invoice_payment.payment_acc_ref AS acc_ref, cl_sales_invoice_payment.amount, 'Sales Invoice' AS doc_type, cl_sales_invoice_payment.stampdatetime, N'" & Tran("Sales Invoice") & "' AS doc_name FROM     cust_master INNER JOIN cl_appointment_master ON cust_master.CODE = cl_appointment_master.patient_code INNER JOIN  cl_sales_invoice_payment INNER JOIN   UserMast AS UserMast_1 ON cl_sales_invoice_payment.user_code = UserMast_1.User_Id ON cl_appointment_master.inv_doc_ref = cl_sales_invoice_payment.doc_ref "

        s = s & " where   cl_sales_invoice_payment.doc_date=convert(datetime,@sales_date ) "
        If filter <> "-1" Then
          s = s & "  and cl_sales_invoice_payment.payment_acc_ref=@filter "
        End If
      Case LanriDex.LanriDex.BusinessType.Cinema
        ' Cinemas read invoice payments joined to their sales invoice header for the customer
        ' code.
        s = s & "SELECT        dbo.cl_sales_invoice_payment.doc_date, dbo.SO_IN_HEADER.DOC_REF AS doc_ref, dbo.cust_master.NAME AS Name, dbo.SO_IN_HEADER.CUST_CODE AS Code, UserMast_1.User_Name AS UserName, " & vbCrLf &
          "                         dbo.cl_sales_invoice_payment.payment_acc_ref AS acc_ref, dbo.cl_sales_invoice_payment.amount, 'Sales Invoice' AS doc_type, dbo.cl_sales_invoice_payment.stampdatetime, N'Sales Invoice' AS doc_name" & vbCrLf &
          "FROM            dbo.cust_master INNER JOIN" & vbCrLf &
          "                         dbo.cl_sales_invoice_payment INNER JOIN" & vbCrLf &
          "                         dbo.UserMast AS UserMast_1 ON dbo.cl_sales_invoice_payment.user_code = UserMast_1.User_Id INNER JOIN" & vbCrLf &
          "                         dbo.SO_IN_HEADER ON dbo.cl_sales_invoice_payment.doc_ref = dbo.SO_IN_HEADER.DOC_REF ON dbo.cust_master.CODE = dbo.SO_IN_HEADER.CUST_CODE" & vbCrLf &
          "WHERE        (dbo.cl_sales_invoice_payment.doc_date = CONVERT(datetime, @sales_date))"
        If filter <> "-1" Then
          s = s & "  and cl_sales_invoice_payment.payment_acc_ref=@filter "
        End If
      Case Else
        ' Uses plain assignment, so this branch always starts the batch. Posted invoices are
        ' counted net of discount: BASE_AMT 200 with DISC_AMT 20 gives 180.
        s = "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName, SO_IN_HEADER.payment_acc_ref AS acc_ref, ( SO_IN_HEADER.BASE_AMT-SO_IN_HEADER.DISC_AMT) as amount, 'Sales Invoice' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" & Tran("Sales Invoice") & "' as doc_name FROM            SO_IN_HEADER LEFT OUTER JOIN   UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='P' and SO_IN_HEADER.doc_type='IN'  and so_in_header.doc_date=convert(datetime,@sales_date ) "
        If filter <> "-1" Then
          s = s & "  and SO_IN_HEADER.payment_acc_ref=@filter "
        End If
        ' Receipt vouchers in this branch have no credit exclusion and no grouping, unlike
        ' Old_sql.
        s = s & "SELECT   acc_receipt_voucher_header.doc_date, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.cust_name AS Name, acc_receipt_voucher_header.cust_code AS Code,   UserMast.User_Name AS UserName, acc_receipt_voucher_header.collect_method AS acc_ref, acc_receipt_voucher_header.amount, 'Receipt Voucher' AS doc_type,   acc_receipt_voucher_header.stampdatetime AS Time, N'" & Tran("Receipt Voucher") & "' AS doc_name FROM            acc_receipt_voucher_header INNER JOIN   acc_receipt_voucher_details ON acc_receipt_voucher_header.doc_ref = acc_receipt_voucher_details.doc_ref LEFT OUTER JOIN  UserMast ON acc_receipt_voucher_header.user_id = UserMast.User_Id "

        s = s & " where isnull(acc_receipt_voucher_header.status,'P')='P' and  acc_receipt_voucher_header.doc_date=convert(datetime,@sales_date ) "
        If filter <> "-1" Then
          s = s & "  and acc_receipt_voucher_header.collect_method=@filter "

        End If
    End Select


    ' Sales returns are counted net of discount and negated, for every business type.
    s = s & "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName, SO_IN_HEADER.payment_acc_ref AS acc_ref,  (( SO_IN_HEADER.BASE_AMT-SO_IN_HEADER.DISC_AMT) *-1) as amount, 'Sales Return' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" & Tran("Sales Return") & "' as doc_name FROM            SO_IN_HEADER LEFT OUTER JOIN   UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='P' and SO_IN_HEADER.doc_type='SR' and  so_in_header.doc_date=convert(datetime,@sales_date ) "
    If filter <> "-1" Then
      s = s & "  and SO_IN_HEADER.payment_acc_ref=@filter "
    End If

    ' Posted purchase invoices ('PINV') are counted net of discount and negated as outgoing cash.
    s = s & "SELECT   po_po_HEADER.doc_date, po_po_HEADER.doc_ref, po_po_HEADER.SUPP_NAME AS Name, po_po_HEADER.SUPP_CODE AS Code, UserMast.User_Name AS UserName, po_po_HEADER.payment_acc_ref AS acc_ref,  (( po_po_HEADER.BASE_AMT-po_po_HEADER.DISC_AMT) *-1) as amount, 'Purchase Invoice' AS doc_type, po_po_HEADER.stampdatetime AS Time,N'" & Tran("Purchase Invoice") & "' as doc_name FROM            po_po_HEADER LEFT OUTER JOIN   UserMast ON po_po_HEADER.USR = UserMast.User_Id where isnull(po_po_HEADER.status,'P')='P' and po_po_HEADER.doc_type='PINV' and  po_po_HEADER.doc_date=convert(datetime,@sales_date ) "
    If filter <> "-1" Then
      s = s & "  and po_po_HEADER.payment_acc_ref=@filter "

    End If

    s = s & "SELECT   po_po_HEADER.doc_date, po_po_HEADER.doc_ref, po_po_HEADER.SUPP_NAME AS Name, po_po_HEADER.SUPP_CODE AS Code, UserMast.User_Name AS UserName, po_po_HEADER.payment_acc_ref AS acc_ref,   (( po_po_HEADER.BASE_AMT-po_po_HEADER.DISC_AMT) *-1) as amount, 'Purchase Return' AS doc_type, po_po_HEADER.stampdatetime AS Time,N'" & Tran("Purchase Return") & "' as doc_name FROM   po_po_HEADER LEFT OUTER JOIN   UserMast ON po_po_HEADER.USR = UserMast.User_Id where isnull(po_po_HEADER.status,'P')='P' and po_po_HEADER.doc_type='PR' and  po_po_HEADER.doc_date=convert(datetime,@sales_date ) "
    If filter <> "-1" Then
      s = s & "  and po_po_HEADER.payment_acc_ref=@filter "

    End If

    ' Payment vouchers here use the voucher's own doc_ref, which is what the "Payment Voucher"
    ' double-click case passes to its report.
    s = s & "SELECT acc_payment_voucher_header.doc_date, acc_payment_voucher_header.doc_ref, acc_payment_voucher_header.supp_name AS Name,  acc_payment_voucher_header.supp_code AS Code, UserMast.User_Name AS UserName, acc_payment_voucher_header.payment_method AS acc_ref,   acc_payment_voucher_details.amount * - 1 AS amount, 'Payment Voucher' AS doc_type, acc_payment_voucher_header.stampdatetime AS Time, N'" & Tran("Payment") & "' AS doc_name FROM            acc_payment_voucher_details INNER JOIN acc_payment_voucher_header ON acc_payment_voucher_details.doc_ref = acc_payment_voucher_header.doc_ref INNER JOIN   UserMast ON acc_payment_voucher_header.user_id = UserMast.User_Id   WHERE   isnull(acc_payment_voucher_header.status,'P')='P'  and    (acc_payment_voucher_header.doc_date = CONVERT(datetime,@sales_date )) "
    If filter <> "-1" Then
      s = s & "  and  acc_payment_voucher_header.payment_method=@filter "
    End If


    s = s & "SELECT acc_expenses_trans.doc_date, acc_expenses_trans.doc_ref, acc_expenses_master.expense_name as Name, acc_expenses_trans.expense_acc_ref as Code, UserMast.User_Name as UserName, acc_expenses_trans.acc_ref, acc_expenses_trans.amt*-1 as amount ,'Expense' as doc_type,acc_expenses_trans.stampdatetime as Time,N'" & Tran("Expense") & "' as  doc_name FROM            acc_expenses_trans INNER JOIN  acc_expenses_master ON acc_expenses_trans.expense_acc_ref = acc_expenses_master.acc_ref LEFT OUTER JOIN    UserMast ON acc_expenses_trans.user_id = UserMast.User_Id where  acc_expenses_trans.doc_date = convert(datetime,@sales_date ) and acc_expenses_trans.status='P' "
    If filter <> "-1" Then
      s = s & "  and acc_expenses_trans.acc_ref=@filter "
    End If


    ' The register, cash-in/out and manual-entry blocks below repeat Old_sql's versions and rules.
    s = s & "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select name from cust_master where code=(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as Name,(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO) as Code,(select User_Name from UserMast where User_Id=(select bill_mast.user_id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as UserName,acc_ref,sum(PAYMENTGIVEN) as amount,N'INV' as doc_type,pos_bill_payment.stampdatetime as Time,N'" & Tran("INV") & "' as  doc_name  from pos_bill_payment " & vbCrLf & "                where PAYTYPE is null and pos_bill_payment.sales_date=convert(datetime,@sales_date ) group by sales_date,bill_no,paymode,stampdatetime,acc_ref "
    If filter <> "-1" Then
      s = s & "  having pos_bill_payment.acc_ref=@filter "
    End If
    s = s & "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select name from cust_master where code=(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as Name,(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO) as Code,(select User_Name from UserMast where User_Id=(select bill_mast.user_id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as UserName,acc_ref,sum(PAYMENTGIVEN) as amount,N'Receipt' as doc_type,pos_bill_payment.stampdatetime as Time,N'" & Tran("Receipt") & "'  as  doc_name from pos_bill_payment " & vbCrLf & "where PAYTYPE = N'Collect Credit Customer' and sales_date=convert(datetime,@sales_date )  group by sales_date,bill_no,paymode,stampdatetime,acc_ref "
    If filter <> "-1" Then
      s = s & "  having pos_bill_payment.acc_ref=@filter "
    End If


    s = s & "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select pay_en_name from pos_pay_master where pay_id=pos_pay_trans.pay_id) as Name,convert(varchar(50),pay_id) as Code,(select User_Name from UserMast where User_Id=pos_pay_trans.user_id) as UserName,acc_ref,amt*-1 as amount,N'Out' as doc_type,pos_pay_trans.stampdatetime as Time ,N'" & Tran("Out") & "' as  doc_name from pos_pay_trans where   pay_type='Cash Out'  and sales_date=convert(datetime,@sales_date )  "
    If filter <> "-1" Then
      s = s & "  and pos_pay_trans.acc_ref=@filter "
    End If


    s = s & "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select pay_en_name from pos_pay_master where pay_id=pos_pay_trans.pay_id) as Name,convert(varchar(50),pay_id) as Code,(select User_Name from UserMast where User_Id=pos_pay_trans.user_id) as UserName,acc_ref,amt as amount,N'In' as doc_type,pos_pay_trans.stampdatetime as Time,N'" & Tran("In") & "'  as  doc_name  from pos_pay_trans where   pay_type='Cash In'  and sales_date=convert(datetime,@sales_date )  "
    If filter <> "-1" Then
      s = s & "  and pos_pay_trans.acc_ref=@filter "
    End If



    s = s & "SELECT   acc_tran_header.tran_date as doc_date, convert(varchar(50),acc_tran_header.tran_ref) as doc_ref,acc_tran_header.descr as Name,'0' as Code,UserMast.User_Name as UserName,  acc_trans_master.acc_ref,  (ISNULL(acc_trans_master.drAmt,0) - ISNULL(acc_trans_master.crAmt,0)) as amount,N'Manual' as doc_type ,acc_trans_master.stampdatetime as Time,N'" & Tran("Manual Entery") & "'  as  doc_name FROM            acc_tran_header INNER JOIN   acc_trans_master ON acc_tran_header.tran_ref = acc_trans_master.tran_ref INNER JOIN   UserMast ON acc_tran_header.user_id = UserMast.User_Id  where   acc_tran_header.from_doc_ref='Manual'  and acc_tran_header.tran_date=convert(datetime,@sales_date )  "

    If filter <> "-1" Then
      s = s & "  and acc_trans_master.acc_ref=@filter "
    Else
      ' Same BoxesList restriction as Old_sql, so BoxesList must already be filled before the
      ' all-accounts view is loaded.
      s = s & "  and acc_trans_master.acc_ref in (" & BoxesList & ") "

    End If

    Return s
  End Function
  ''' <summary>
  ''' Holds the last loaded result. Table 0 ("sales_date") is what the grid binds to and what
  ''' btn_print copies.
  ''' </summary>
  Public Property dst_report As New DataSet

  Public Sub load_report(Optional filter As String = "0")
    Try
      ' A new DataSet is made on each call so tables from the previous day's batch do not stay
      ' behind to be merged again.
      dst_report = New DataSet

      Dim s_sql As String

      ' Both dates go through the same Format/CDate round trip, so they are compared in one form.
      ' Dates after the fixed cutover use new_sql; earlier dates use Old_sql.
      If (CDate(Format(DateTimePicker1.Value, GlobalDatedFromat)) > CDate(Format(CDate("2022-01-31"), GlobalDatedFromat))) Then
        s_sql = new_sql(filter)
      Else
        s_sql = Old_sql(filter)
      End If

      Dim cmd As New SqlClient.SqlCommand(s_sql, Connect)
      cmd.CommandType = CommandType.Text
      ' The date is sent as a string in GlobalDatedFromat, and every SELECT converts it with
      ' convert(datetime, ...). The server must therefore be able to parse that format.
      cmd.Parameters.AddWithValue("@sales_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
      cmd.Parameters.AddWithValue("@filter", If(filter, ""))

      Dim da As New SqlClient.SqlDataAdapter(cmd)
      da.Fill(dst_report, "sales_date")
      ' Fill names the batch's result sets "sales_date", "sales_date1", "sales_date2" and so on.
      ' Each extra table is merged into the first, so rows line up by the shared column aliases.
      For Each dt As DataTable In dst_report.Tables
        If dt.TableName <> "sales_date" Then
          dst_report.Tables("sales_date").Merge(dt)
        End If
      Next
      DataGridView1.DataSource = dst_report
      DataGridView1.DataMember = "sales_date"

      ' Rows from different sources are interleaved into one timeline by the Time alias.
      DataGridView1.Sort(DataGridView1.Columns("Time"), System.ComponentModel.ListSortDirection.Ascending)


      DataGridView1.Columns("Name").Width = 160
      ' acc_ref and doc_type are hidden but stay in the data: doc_type drives the double-click
      ' dispatch, and acc_ref drives the account-name lookup when printing.
      DataGridView1.Columns("acc_ref").Visible = False
      DataGridView1.Columns("doc_type").Visible = False


      DataGridView1.Columns("amount").DefaultCellStyle.Format = Currency_Format

      For Each c1 As DataGridViewColumn In DataGridView1.Columns
        If c1.Visible = True Then
          ' Headers are translated only for visible columns, and Tran returns unknown headers
          ' unchanged.
          c1.HeaderText = Tran(c1.HeaderText)
        End If
      Next


      'Total

      Dim amt1 As Double = 0

      Try
        ' Sum over all merged rows. With no rows, Compute returns DBNull, CDbl throws, and the
        ' empty Catch leaves amt1 at 0.
        amt1 = CDbl(dst_report.Tables("sales_date").Compute("sum(amount)", ""))
      Catch ex As Exception

      End Try


      ' The Double is implicitly converted to text for the button.
      btn_total.Text = amt1


    Catch ex As Exception
      Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Try
  End Sub
  ''' <summary>
  ''' Comma-separated, single-quoted list of bank and cash acc_refs, for example '101','102', built
  ''' by GetAcc_Name and spliced into the manual-entry IN clause.
  ''' </summary>
  Public Property BoxesList As String

  Public Function GetAcc_Name(ByVal vl As String) As DataSet

    Try
      ' Cleared first so the Nothing check below starts a new list instead of appending to a
      ' previous one.
      BoxesList = Nothing
      Dim sql As String

      sql = "select acc_ref,bank_name as name from acc_bank_master ;"
      sql = sql & "select acc_ref,cash_name as name from acc_cash_master ;"

      Dim cmd As New SqlClient.SqlCommand(sql, Connect())
      cmd.Parameters.AddWithValue("@acc_ref", vl)

      cmd.CommandType = CommandType.Text

      Dim ds As New DataSet

      Dim da As New SqlClient.SqlDataAdapter(cmd)
      ' The two SELECTs arrive as "payment" and "payment1", and the cash accounts are merged into
      ' the first so the combo shows one list.
      da.Fill(ds, "payment")
      ds.Tables(0).Merge(ds.Tables(1))

      ' Quotes inside a ref are doubled before wrapping it in quotes, so a ref such as O'B becomes
      ' 'O''B' in the IN list.
      For Each c As DataRow In ds.Tables(0).Rows
        If Not IsNothing(BoxesList) Then
          BoxesList = BoxesList & ",'" & Replace(c("acc_ref").ToString(), "'", "''") & "'"
        Else
          BoxesList = "'" & Replace(c("acc_ref").ToString(), "'", "''") & "'"
        End If
      Next

      ' The credit row is added after BoxesList is built, so "0" and "-1" never enter the IN list.
      ' Values are positional: acc_ref, then name.
      If default_language_master_id <> 1 Then
        ds.Tables(0).Rows.Add("0", "مبيعات او مشتريات أجلة")
      Else
        ds.Tables(0).Rows.Add("0", "Credit Sales Or Purchase")
      End If
      ' "-1" is the all-accounts choice that the SQL builders test for.
      ds.Tables(0).Rows.Add("-1", "All الكل")

      ' Marks the added rows unchanged so the table holds no pending edits when bound to the
      ' combo.
      ds.AcceptChanges()

      Return ds

    Catch ex As Exception

    End Try

  End Function

  ''' <summary>
  ''' Changing the date reloads the report with the currently selected account.
  ''' </summary>
  Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
    load_report(cmb_acc.SelectedValue)

  End Sub

  ''' <summary>
  ''' Opens the report for the double-clicked row's document by switching on the hidden doc_type.
  ''' Types with no case here, such as Expense, Manual or Payment, do nothing. Any exception is
  ''' swallowed, so a failing report simply does not open.
  ''' </summary>
  Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
    Try


      If Not IsNothing(DataGridView1.CurrentRow) Then
        With DataGridView1.CurrentRow
          Select Case .Cells("doc_type").Value
            Case "INV"
              Dim f1 As New frmBil_Report

              f1.txtBillNo.Text = .Cells("doc_ref").Value
              f1.cmb_branch.SelectedValue = Branch_Code

              Dim rd As Object

              ' Paper size comes from the first Posmaster row, with "Roll" used when mycon.IsNull
              ' reports it missing. Only "A4" selects index 1.
              rd = (mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("papper_size"), "Roll"))


              f1.sale_date = .Cells("doc_date").Value


              If (rd = "A4") Then
                f1.ComboBox1.SelectedIndex = 1
              Else
                f1.ComboBox1.SelectedIndex = 0
              End If


              f1.btnPrint_Click(sender, New System.EventArgs)

            ' Both receipt-voucher kinds print through the same receipt voucher popup, keyed by
            ' doc_ref.
            Case "Credit Receipt Voucher", "Receipt Voucher"

              Dim f1 As New pop_receipt_voucher
              f1.BringToFront()

              f1.txtDocRefFrom.Text = .Cells("doc_ref").Value
              f1.txtfromcust.Text = ""
              f1.btnPrint_Click(sender, New EventArgs)

            Case "Receipt"
              Dim f1 As New pop_pos_receipt_voucher_report
              f1.rd_details.Checked = True
              f1.txt_bill_no.Text = .Cells("doc_ref").Value


              ' The date range is widened to ten years back through now, so the bill number alone
              ' selects the receipt.
              f1.dtfrom.Value = DateAdd(DateInterval.Year, -10, Now)
              f1.dtto.Value = Now
              f1.btnPrint_Click(sender, New System.EventArgs)

            ' Cash in and out rows open the cash transactions report on the matching pay type (2
            ' for in, 1 for out). No document ref is passed.
            Case "In"
              Dim f1 As New frm_pos_cash_transactions_report
              f1.cmb_pay_type.SelectedIndex = 2
              f1.Show()
            Case "Out"

              Dim f1 As New frm_pos_cash_transactions_report

              f1.cmb_pay_type.SelectedIndex = 1
              f1.Show()

            ' Document reports are given the ref and date as both the from and to bounds, so
            ' exactly one document is printed.
            Case "Sales Invoice"
              Dim f1 As New frmSalesInvoice_Report

              f1.txtDocRefFrom.Text = .Cells("doc_ref").Value
              f1.txtDocRefTo.Text = .Cells("doc_ref").Value
              f1.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.btnPrint_Click(Me, New EventArgs)


            Case "Receipt Voucher2"
              Dim f1 As New frmSalesInvoice_Report

              f1.txtDocRefFrom.Text = .Cells("doc_ref").Value
              f1.txtDocRefTo.Text = .Cells("doc_ref").Value
              f1.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.btnPrint_Click(Me, New EventArgs)


            Case "Purchase Invoice"
              Dim f1 As New Pop_Purchase_iNVOICE_Report

              f1.txtDocRefFrom.Text = .Cells("doc_ref").Value
              f1.txtDocRefTo.Text = .Cells("doc_ref").Value
              f1.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.btnPrint_Click(Me, New EventArgs)

            Case "Purchase Return"
              Dim f1 As New frmPurchaseReturn_Report

              f1.txtDocRefFrom.Text = .Cells("doc_ref").Value
              f1.txtDocRefTo.Text = .Cells("doc_ref").Value
              f1.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.btnPrint_Click(Me, New EventArgs)

            ' The payment voucher report gets only the ref, and its date boxes are cleared.
            Case "Payment Voucher"

              Dim f1 As New pop_payment_voucher
              f1.txtDocRefFrom.Text = .Cells("doc_ref").Value
              f1.MaskedTextBox1.Text = ""
              f1.MaskedTextBox2.Text = ""
              f1.rd_pr_document.Checked = True
              f1.btnPrint_Click(Me, New EventArgs)
            Case "Sales Return"
              Dim f1 As New frmSalesReturn_Report

              f1.txtDocRefFrom.Text = .Cells("doc_ref").Value
              f1.txtDocRefTo.Text = .Cells("doc_ref").Value
              f1.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
              f1.btnPrint_Click(Me, New EventArgs)


          End Select
        End With
      End If


    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' GetAcc_Name runs here, before any load, which also fills BoxesList. Selecting "-1" then
  ''' triggers the first load for all accounts.
  ''' </summary>
  Private Sub frm_pos_cash_flow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    cmb_acc.DataSource = GetAcc_Name("").Tables("payment")
    cmb_acc.ValueMember = "acc_ref"
    cmb_acc.DisplayMember = "name"
    cmb_acc.SelectedValue = "-1"

  End Sub

  ''' <summary>
  ''' Reloads for the chosen account. While the combo is being bound, SelectedValue can briefly be
  ''' the DataRowView itself, and such values are skipped.
  ''' </summary>
  Private Sub cmb_acc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_acc.SelectedIndexChanged
    Try

      If Not TypeOf (cmb_acc.SelectedValue) Is DataRowView Then
        load_report(cmb_acc.SelectedValue)
      End If


    Catch ex As Exception
      Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Try
  End Sub

  ''' <summary>
  ''' Prints the loaded day as the cash drawer report. It first labels each row with its account
  ''' name, then builds a separate dataset with company data and the day's open invoices, and binds
  ''' it to the report. It assumes load_report has already produced table 0.
  ''' </summary>
  Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
    ' The column is added only once, so printing twice reuses it.
    If Not dst_report.Tables(0).Columns.Contains("acc_name") Then
      dst_report.Tables(0).Columns.Add("acc_name", GetType(String))
    End If


    For Each c As DataRow In dst_report.Tables(0).Rows
      With c

        ' Names are looked up in the combo's own account table, so refs with no bank or cash row
        ' (for example a credit ref absent from the list) keep an empty acc_name.
        Dim ds As DataRow() = cmb_acc.DataSource.select("acc_ref='" & mycon.IsNull(c("acc_ref"), 0) & "'")
        If ds.Length > 0 Then
          c("acc_name") = ds(0)("name")
        End If
      End With

    Next

    dst_report.AcceptChanges()
    ' Adding a column to the bound table makes the grid show a new column, so it is hidden again.
    DataGridView1.Columns("acc_name").Visible = False
    ' The copy is renamed for the report, so the grid's binding to "sales_date" in dst_report is
    ' left intact.
    Dim ds1 As DataSet = dst_report.Copy


    ds1.DataSetName = "cash_drawer_report"
    ds1.Tables(0).TableName = "cash_drawer_report"
    Dim cmd As New SqlClient.SqlCommand("Select * from company_master", Connect)
    cmd.CommandType = CommandType.Text

    Dim da As New SqlClient.SqlDataAdapter(cmd)
    da.Fill(ds1, "COMPANY_MASTER")

    ' Invoices with status 'O' for the same date feed the report's subreport as "open_invoices".
    ' They are not part of the cash-flow rows.
    Dim s_sql As String = "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName, SO_IN_HEADER.payment_acc_ref AS acc_ref, ( SO_IN_HEADER.BASE_AMT-SO_IN_HEADER.DISC_AMT) as amount, 'Sales Invoice' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" & Tran("Sales Invoice") & "' as doc_name FROM            SO_IN_HEADER LEFT OUTER JOIN   UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='O' and SO_IN_HEADER.doc_type='IN'  and so_in_header.doc_date=convert(datetime,@sales_date ) "

    cmd = New SqlClient.SqlCommand(s_sql, Connect)
    cmd.CommandType = CommandType.Text
    cmd.Parameters.AddWithValue("@sales_date", Format(DateTimePicker1.Value, GlobalDatedFromat))

    da = New SqlClient.SqlDataAdapter(cmd)
    da.Fill(ds1, "open_invoices")

    'Printing
    Dim OR1 As New ReportClass
    ' A report file from Report_Path is preferred (Arabic or English by language). When the file
    ' is absent, both branches fall back to the built-in English report class.
    If default_language_master_id <> 1 Then
      Dim f As String = Path.Combine(mycon.con().Report_Path, "rpt_cash_drawer_report_ar.rpt")

      If Not File.Exists(f) Then
        OR1 = New rpt_cash_drawer_report_en
      Else
        OR1.Load(f)

      End If
    Else
      Dim f As String = Path.Combine(mycon.con().Report_Path, "rpt_cash_drawer_report_en.rpt")

      If Not File.Exists(f) Then
        OR1 = New rpt_cash_drawer_report_en
      Else
        OR1.Load(f)

      End If
    End If

    OR1.SetDataSource(ds1)


    ' The subreport's table is bound separately, as SetDataSource on the main report does not
    ' reach it.
    OR1.Subreports(0).Database.Tables("open_invoices").SetDataSource(ds1.Tables("open_invoices"))
    ' The report parameters are the picked date in GlobalDatedFromat and Default_Currency_Decimal.
    OR1.SetParameterValue("fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
    OR1.SetParameterValue("curr", Default_Currency_Decimal)


    Dim f1 As New frmReports_Viewer
    f1.CrystalReportViewer1.ReportSource = OR1
    f1.Show()
  End Sub

  Private Sub btn_print_Click_1(sender As Object, e As EventArgs)

  End Sub
End Class
