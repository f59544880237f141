' Builds a daily cash-flow grid and printable report for one date and one payment account. Startup
' loads the bank and cash accounts into cmb_acc and stores their quoted codes in BoxesList.
' Changing the date or the account calls load_report, which builds a multi-statement SQL batch
' (Old_sql or new_sql, chosen by date), fills one DataSet table per statement and merges them into
' the "sales_date" table. The grid binds to that table, sorts it by time and shows the total in
' btn_total. Double-clicking a row opens the matching document report, and btn_print sends a copy
' of the same data to a Crystal report.
Imports CrystalDecisions.CrystalReports.Engine

Public Class frm_dental_cash_flow




    ''' <summary>
    ''' Returns cn_ if it is open. Otherwise it replaces cn_ with a new Code.GetConnection(60)
    ''' connection, so callers always get a connection that was open when it was checked.
    ''' </summary>
    Public Property Connect As SqlClient.SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If

            If cn_.State = ConnectionState.Open Then

            Else
                cn_ = Code.GetConnection(60)
            End If
            ' This call runs on every read of Connect, and each query in this form reads Connect
            ' once. ClearAllPools empties every SqlClient pool in the process, not only the pool
            ' used by cn_.
            SqlClient.SqlConnection.ClearAllPools()

            Return cn_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value

        End Set
    End Property


    ''' <summary>
    ''' Backing field for Connect, shared by every query the form runs.
    ''' </summary>
    Private cn_ As SqlClient.SqlConnection
    ''' <summary>
    ''' Maps English document-type keys and some column keys to display labels. Only language id 2
    ''' gets Arabic labels. For any other language, and for any key not listed, the input comes back
    ''' unchanged, so Tran("Expense") returns "Expense" when the language is not 2.
    ''' </summary>
    Function Tran(vl As String) As String

        Select Case Code.default_language_master_id

            Case 2

                Select Case vl


                    Case "Sales Invoice"
                        Return "فاتورة"
                    Case "Receipt Voucher"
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

                    ' Unknown keys fall through unchanged, so a header or label with no entry
                    ' still shows its original text.
                    Case Else


                        Return vl
                End Select


        End Select

        Return vl
    End Function
    Function Old_sql(Optional filter As String = "0") As String


        Dim ss As String

        ss = "SELECT   acc_receipt_voucher_header.doc_date, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.cust_name AS Name, acc_receipt_voucher_header.cust_code AS Code,  " &
       " UserMast.User_Name AS UserName, acc_receipt_voucher_header.collect_method AS acc_ref, acc_receipt_voucher_header.amount, 'Receipt Voucher' AS doc_type,  " &
       " acc_receipt_voucher_header.stampdatetime AS Time, N'" + Tran("Receipt Voucher") + "' AS doc_name FROM            acc_receipt_voucher_header INNER JOIN  " &
       " acc_receipt_voucher_details ON acc_receipt_voucher_header.doc_ref = acc_receipt_voucher_details.doc_ref LEFT OUTER JOIN  UserMast ON acc_receipt_voucher_header.user_id = UserMast.User_Id "


        ' A receipt voucher with a null status counts as status 'P'. Vouchers whose details have
        ' collect_from_doc_type 'Credit' are left out here and come from the credit-receipt
        ' statement below instead.
        ss = ss + " where isnull(acc_receipt_voucher_header.status,'P')='P' and  acc_receipt_voucher_header.doc_date=convert(datetime,@sales_date ) and  acc_receipt_voucher_details.collect_from_doc_type <> 'Credit'"
        ' For "-1" no account condition is added, so every collect_method is included.
        If filter <> "-1" Then
            ss = ss + "  and acc_receipt_voucher_header.collect_method=@filter "
        End If

        ' The header is joined to its details, so a voucher with several detail rows would repeat.
        ' Grouping on the header columns collapses it to one row carrying the header amount once.
        ss = ss + "" &
            " GROUP BY acc_receipt_voucher_header.doc_date, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.cust_name, acc_receipt_voucher_header.cust_code, UserMast.User_Name, " &
  "  acc_receipt_voucher_header.collect_method, acc_receipt_voucher_header.amount, acc_receipt_voucher_header.stampdatetime "


        ' Credit receipts come one row per detail line and use the detail amount rather than the
        ' header amount. They are matched by collect_from_doc_ref = 'Credit'.
        ss = ss + "SELECT   acc_receipt_voucher_header.doc_date, acc_receipt_voucher_details.doc_ref, acc_receipt_voucher_header.cust_name AS Name,   " &
           " acc_receipt_voucher_header.cust_code AS Code, UserMast.User_Name AS UserName, acc_receipt_voucher_header.collect_method AS acc_ref, acc_receipt_voucher_details.amount, " &
           " 'Credit Receipt Voucher' AS doc_type, acc_receipt_voucher_header.stampdatetime AS Time, N'" + Tran("Credit Receipt Voucher") + "' AS doc_name FROM            acc_receipt_voucher_details INNER JOIN " &
           " acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref INNER JOIN   UserMast ON acc_receipt_voucher_header.user_id = UserMast.User_Id " &
           "where (acc_receipt_voucher_details.collect_from_doc_ref = 'Credit') and acc_receipt_voucher_header.doc_date=convert(datetime,@sales_date ) and isnull(acc_receipt_voucher_header.status,'P')='P'  "

        If filter <> "-1" Then
            ss = ss + "  and acc_receipt_voucher_header.collect_method=@filter "
        End If


        ' Credit sales are invoices whose payment_acc_ref is null or '0'. They are emitted with
        ' acc_ref '0' only when the whole day ("-1") or the credit entry ("0") is selected, so
        ' choosing a specific cash or bank account leaves them out.
        If filter = "-1" Or filter = "0" Then
            ss = ss + "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName, " &
          "'0' AS acc_ref,  SO_IN_HEADER.BASE_AMT as amount, 'Sales Invoice' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" + Tran("Credit Sales Invoice") + "' as doc_name FROM            SO_IN_HEADER LEFT OUTER JOIN " &
             "  UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='P' and SO_IN_HEADER.doc_type='IN' and isnull(SO_IN_HEADER.payment_acc_ref,'0')='0' and so_in_header.doc_date=convert(datetime,@sales_date ) "

        End If


        If filter = "-1" Or filter = "0" Then
            ' Returns use the same credit rule with doc_type 'SR'. BASE_AMT is negated, so a 200
            ' return shows as -200 and lowers the day's total.
            ss = ss + "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName, " &
           "'0' AS acc_ref,  SO_IN_HEADER.BASE_AMT*-1 as amount, 'Sales Return' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" + Tran("Credit Sales Return") + "' as doc_name FROM " &
           "SO_IN_HEADER LEFT OUTER JOIN " &
           "  UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='P' and SO_IN_HEADER.doc_type='SR' and isnull(SO_IN_HEADER.payment_acc_ref,'0')='0' and so_in_header.doc_date=convert(datetime,@sales_date ) "

        End If


        ' Supplier payments are matched to their purchase document through pay_for_doc_ref. The
        ' user name comes from that purchase document's USR, and the amount is negated as cash
        ' going out.
        ss = ss + "SELECT   acc_payment_voucher_header.doc_date, acc_payment_voucher_details.pay_for_doc_ref as doc_ref, acc_payment_voucher_header.supp_name AS Name,  " &
           " acc_payment_voucher_header.supp_code AS Code, UserMast.User_Name AS UserName, acc_payment_voucher_header.payment_method as acc_ref, (acc_payment_voucher_details.amount * -1) as amount, " &
           " 'Payment' AS doc_type ,acc_payment_voucher_header.stampdatetime as Time,N'" + Tran("Payment") + "' as  doc_name FROM  acc_payment_voucher_details INNER JOIN " &
           " acc_payment_voucher_header ON acc_payment_voucher_details.doc_ref = acc_payment_voucher_header.doc_ref INNER JOIN  " &
           " po_po_header ON acc_payment_voucher_details.pay_for_doc_ref = po_po_header.DOC_REF LEFT OUTER JOIN UserMast ON po_po_header.USR = UserMast.User_Id  " &
           "WHERE   po_po_header.status='P'  and    (acc_payment_voucher_header.doc_date = CONVERT(datetime,@sales_date )) "
        If filter <> "-1" Then
            ss = ss + "  and  acc_payment_voucher_header.payment_method=@filter "
        End If


        ' Payments not tied to a document carry pay_for_doc_ref 'Debit'. Their user comes from the
        ' voucher header, and the amount is negated.
        ss = ss + "SELECT        acc_payment_voucher_header.doc_date, acc_payment_voucher_details.pay_for_doc_ref AS doc_ref, acc_payment_voucher_header.supp_name AS Name, " &
                      "                         acc_payment_voucher_header.supp_code AS Code, UserMast.User_Name AS UserName, acc_payment_voucher_header.payment_method AS acc_ref, " &
                       "                         acc_payment_voucher_details.amount * - 1 AS amount, 'Debit Payment' AS doc_type, acc_payment_voucher_header.stampdatetime AS Time, N'" + Tran("Debit") + "' AS doc_name FROM            acc_payment_voucher_details INNER JOIN " &
                       "                        acc_payment_voucher_header ON acc_payment_voucher_details.doc_ref = acc_payment_voucher_header.doc_ref LEFT OUTER JOIN " &
                       "                         UserMast ON acc_payment_voucher_header.user_id = UserMast.User_Id  " &
                       "WHERE   (acc_payment_voucher_details.pay_for_doc_ref = 'Debit')  and (isnull(acc_payment_voucher_header.status,'P')='P')  and    (acc_payment_voucher_header.doc_date = CONVERT(datetime,@sales_date )) "
        If filter <> "-1" Then
            ss = ss + "  and  acc_payment_voucher_header.payment_method=@filter "
        End If


        ' Expenses with status 'P' on the date, negated. The optional filter matches the account
        ' they were paid from (acc_ref), not the expense account.
        ss = ss + "SELECT acc_expenses_trans.doc_date, acc_expenses_trans.doc_ref, acc_expenses_master.expense_name as Name, acc_expenses_trans.expense_acc_ref as Code, " &
                   "UserMast.User_Name as UserName, acc_expenses_trans.acc_ref, acc_expenses_trans.amt*-1 as amount ,'Expense' as doc_type,acc_expenses_trans.stampdatetime as Time,N'" + Tran("Expense") + "' as  doc_name FROM            acc_expenses_trans INNER JOIN " &
                   " acc_expenses_master ON acc_expenses_trans.expense_acc_ref = acc_expenses_master.acc_ref LEFT OUTER JOIN   " &
                   " UserMast ON acc_expenses_trans.user_id = UserMast.User_Id where  acc_expenses_trans.doc_date = convert(datetime,@sales_date ) and acc_expenses_trans.status='P' "
        If filter <> "-1" Then
            ss = ss + "  and acc_expenses_trans.acc_ref=@filter "
        End If

        ' POS payments with a null PAYTYPE are cashier sale payments. They are summed per bill,
        ' paymode, timestamp and account, and customer name, code and cashier are looked up from
        ' bill_mast through correlated subqueries.
        ss = ss + "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select name from cust_master where code=(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as Name,(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO) as Code,(select User_Name from UserMast where User_Id=(select bill_mast.user_id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as UserName,acc_ref,sum(PAYMENTGIVEN) as amount,N'INV' as doc_type,pos_bill_payment.stampdatetime as Time,N'" + Tran("INV") + "' as  doc_name  from pos_bill_payment " & vbCrLf &
                "                where PAYTYPE is null and pos_bill_payment.sales_date=convert(datetime,@sales_date ) group by sales_date,bill_no,paymode,stampdatetime,acc_ref "
        ' The account test sits in HAVING because it follows the GROUP BY. This works because
        ' acc_ref is one of the grouped columns.
        If filter <> "-1" Then
            ss = ss + "  having pos_bill_payment.acc_ref=@filter "
        End If

        ' Same shape as the sale payments, but only rows with PAYTYPE 'Collect Credit Customer',
        ' tagged 'Receipt' so a double-click opens the POS receipt report.
        ss = ss + "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select name from cust_master where code=(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as Name,(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO) as Code,(select User_Name from UserMast where User_Id=(select bill_mast.user_id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as UserName,acc_ref,sum(PAYMENTGIVEN) as amount,N'Receipt' as doc_type,pos_bill_payment.stampdatetime as Time,N'" + Tran("Receipt") + "'  as  doc_name from pos_bill_payment " & vbCrLf &
                "where PAYTYPE = N'Collect Credit Customer' and sales_date=convert(datetime,@sales_date )  group by sales_date,bill_no,paymode,stampdatetime,acc_ref "
        If filter <> "-1" Then
            ss = ss + "  having pos_bill_payment.acc_ref=@filter "
        End If

        ' Cash Out transactions are negated, so an amt of 50 becomes -50. The name comes from
        ' pos_pay_master's English name for the pay_id.
        ss = ss + "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select pay_en_name from pos_pay_master where pay_id=pos_pay_trans.pay_id) as Name,convert(varchar(50),pay_id) as Code,(select User_Name from UserMast where User_Id=pos_pay_trans.user_id) as UserName,acc_ref,amt*-1 as amount,N'Out' as doc_type,pos_pay_trans.stampdatetime as Time ,N'" + Tran("Out") + "' as  doc_name from pos_pay_trans where   pay_type='Cash Out'  and sales_date=convert(datetime,@sales_date )  "
        If filter <> "-1" Then
            ss = ss + "  and pos_pay_trans.acc_ref=@filter "
        End If

        ' Cash In transactions keep their sign.
        ss = ss + "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select pay_en_name from pos_pay_master where pay_id=pos_pay_trans.pay_id) as Name,convert(varchar(50),pay_id) as Code,(select User_Name from UserMast where User_Id=pos_pay_trans.user_id) as UserName,acc_ref,amt as amount,N'In' as doc_type,pos_pay_trans.stampdatetime as Time,N'" + Tran("In") + "'  as  doc_name  from pos_pay_trans where   pay_type='Cash In'  and sales_date=convert(datetime,@sales_date )  "
        If filter <> "-1" Then
            ss = ss + "  and pos_pay_trans.acc_ref=@filter "
        End If

        ' Manual journal lines show debit minus credit with nulls read as 0. For example, drAmt
        ' 100 with crAmt null gives 100, and crAmt 40 with drAmt null gives -40.
        ss = ss + "SELECT   acc_tran_header.tran_date as doc_date, convert(varchar(50),acc_tran_header.tran_ref) as doc_ref,acc_tran_header.descr as Name,'0' as Code,UserMast.User_Name as UserName, " &
            " acc_trans_master.acc_ref,  (ISNULL(acc_trans_master.drAmt,0) - ISNULL(acc_trans_master.crAmt,0)) as amount,N'Manual' as doc_type ,acc_trans_master.stampdatetime as Time,N'" + Tran("Manual Entery") + "'  as  doc_name FROM            acc_tran_header INNER JOIN  " &
            " acc_trans_master ON acc_tran_header.tran_ref = acc_trans_master.tran_ref INNER JOIN  " &
            " UserMast ON acc_tran_header.user_id = UserMast.User_Id  where   acc_tran_header.from_doc_ref='Manual'  and acc_tran_header.tran_date=convert(datetime,@sales_date )  "
        If filter <> "-1" Then
            ss = ss + "  and acc_trans_master.acc_ref=@filter "
        Else
            ' With "-1", manual lines are limited to the bank and cash accounts collected by
            ' GetAcc_Name. GetAcc_Name must therefore have filled BoxesList before this runs; the
            ' form Load does that before the first report.
            ss = ss + "  and acc_trans_master.acc_ref in (" + BoxesList + ") "
        End If

        Return ss
    End Function
    ''' <summary>
    ''' Builds the batch used for dates after the cutoff. It follows the same
    ''' one-result-set-per-kind layout as Old_sql. Here sales and purchases are taken net of
    ''' discount and filtered on their own payment_acc_ref, instead of being limited to the
    ''' credit-only case.
    ''' </summary>
    Function new_sql(Optional filter As String = "0") As String


        Dim ss As String
        ' The amount is BASE_AMT minus DISC_AMT. For example, 500 with a 50 discount adds 450 to
        ' the day.
        ss = "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName," &
           " SO_IN_HEADER.payment_acc_ref AS acc_ref, ( SO_IN_HEADER.BASE_AMT-SO_IN_HEADER.DISC_AMT) as amount, 'Sales Invoice' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" + Tran("Sales Invoice") + "' as doc_name FROM            SO_IN_HEADER LEFT OUTER JOIN " &
           "  UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='P' and SO_IN_HEADER.doc_type='IN'  and so_in_header.doc_date=convert(datetime,@sales_date ) "


        If filter <> "-1" Then
            ss = ss + "  and SO_IN_HEADER.payment_acc_ref=@filter "
        End If

        ss = ss + "SELECT   acc_receipt_voucher_header.doc_date, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.cust_name AS Name, acc_receipt_voucher_header.cust_code AS Code,  " &
       " UserMast.User_Name AS UserName, acc_receipt_voucher_header.collect_method AS acc_ref, acc_receipt_voucher_header.amount, 'Receipt Voucher' AS doc_type,  " &
       " acc_receipt_voucher_header.stampdatetime AS Time, N'" + Tran("Receipt Voucher") + "' AS doc_name FROM            acc_receipt_voucher_header INNER JOIN  " &
       " acc_receipt_voucher_details ON acc_receipt_voucher_header.doc_ref = acc_receipt_voucher_details.doc_ref LEFT OUTER JOIN  UserMast ON acc_receipt_voucher_header.user_id = UserMast.User_Id "


        ss = ss + " where isnull(acc_receipt_voucher_header.status,'P')='P' and  acc_receipt_voucher_header.doc_date=convert(datetime,@sales_date ) "
        If filter <> "-1" Then
            ss = ss + "  and acc_receipt_voucher_header.collect_method=@filter "
        End If

        ' Sales returns use the same net formula, negated, so 500 less 50 becomes -450.
        ss = ss + "SELECT   SO_IN_HEADER.doc_date, SO_IN_HEADER.doc_ref, SO_IN_HEADER.CUST_NAME AS Name, SO_IN_HEADER.CUST_CODE AS Code, UserMast.User_Name AS UserName, " &
          "SO_IN_HEADER.payment_acc_ref AS acc_ref,  (( SO_IN_HEADER.BASE_AMT-SO_IN_HEADER.DISC_AMT) *-1) as amount, 'Sales Return' AS doc_type, SO_IN_HEADER.stampdatetime AS Time,N'" + Tran("Sales Return") + "' as doc_name FROM " &
          "           SO_IN_HEADER LEFT OUTER JOIN " &
          "  UserMast ON SO_IN_HEADER.USR = UserMast.User_Id where so_in_header.status='P' and SO_IN_HEADER.doc_type='SR' and  so_in_header.doc_date=convert(datetime,@sales_date ) "
        If filter <> "-1" Then
            ss = ss + "  and SO_IN_HEADER.payment_acc_ref=@filter "
        End If

        ' Purchase invoices with doc_type 'PINV' are negated as money going out. A null status
        ' counts as 'P'.
        ss = ss + "SELECT   po_po_HEADER.doc_date, po_po_HEADER.doc_ref, po_po_HEADER.SUPP_NAME AS Name, po_po_HEADER.SUPP_CODE AS Code, UserMast.User_Name AS UserName," &
          " po_po_HEADER.payment_acc_ref AS acc_ref,  (( po_po_HEADER.BASE_AMT-po_po_HEADER.DISC_AMT) *-1) as amount, 'Purchase Invoice' AS doc_type, po_po_HEADER.stampdatetime AS Time,N'" + Tran("Purchase Invoice") + "' as doc_name FROM            po_po_HEADER LEFT OUTER JOIN " &
          "  UserMast ON po_po_HEADER.USR = UserMast.User_Id where isnull(po_po_HEADER.status,'P')='P' and po_po_HEADER.doc_type='PINV' and  po_po_HEADER.doc_date=convert(datetime,@sales_date ) "
        If filter <> "-1" Then
            ss = ss + "  and po_po_HEADER.payment_acc_ref=@filter "
        End If

        ss = ss + "SELECT   po_po_HEADER.doc_date, po_po_HEADER.doc_ref, po_po_HEADER.SUPP_NAME AS Name, po_po_HEADER.SUPP_CODE AS Code, UserMast.User_Name AS UserName," &
           " po_po_HEADER.payment_acc_ref AS acc_ref,   (( po_po_HEADER.BASE_AMT-po_po_HEADER.DISC_AMT) *-1) as amount, 'Purchase Return' AS doc_type, po_po_HEADER.stampdatetime AS Time,N'" + Tran("Purchase Return") + "' as doc_name FROM   po_po_HEADER LEFT OUTER JOIN  " &
           " UserMast ON po_po_HEADER.USR = UserMast.User_Id where isnull(po_po_HEADER.status,'P')='P' and po_po_HEADER.doc_type='PR' and  po_po_HEADER.doc_date=convert(datetime,@sales_date ) "
        If filter <> "-1" Then
            ss = ss + "  and po_po_HEADER.payment_acc_ref=@filter "
        End If


        ' Tagged 'Payment Voucher', so the double-click handler can open pop_payment_voucher for
        ' these rows.
        ss = ss + "SELECT acc_payment_voucher_header.doc_date, acc_payment_voucher_header.doc_ref, acc_payment_voucher_header.supp_name AS Name, " &
           " acc_payment_voucher_header.supp_code AS Code, UserMast.User_Name AS UserName, acc_payment_voucher_header.payment_method AS acc_ref,  " &
           " acc_payment_voucher_details.amount * - 1 AS amount, 'Payment Voucher' AS doc_type, acc_payment_voucher_header.stampdatetime AS Time, N'" + Tran("Payment") + "' AS doc_name FROM            acc_payment_voucher_details INNER JOIN " &
           "acc_payment_voucher_header ON acc_payment_voucher_details.doc_ref = acc_payment_voucher_header.doc_ref INNER JOIN   UserMast ON acc_payment_voucher_header.user_id = UserMast.User_Id  " &
           " WHERE   isnull(acc_payment_voucher_header.status,'P')='P'  and    (acc_payment_voucher_header.doc_date = CONVERT(datetime,@sales_date )) "
        If filter <> "-1" Then
            ss = ss + "  and  acc_payment_voucher_header.payment_method=@filter "
        End If


        ss = ss + "SELECT acc_expenses_trans.doc_date, acc_expenses_trans.doc_ref, acc_expenses_master.expense_name as Name, acc_expenses_trans.expense_acc_ref as Code, " &
                   "UserMast.User_Name as UserName, acc_expenses_trans.acc_ref, acc_expenses_trans.amt*-1 as amount ,'Expense' as doc_type,acc_expenses_trans.stampdatetime as Time,N'" + Tran("Expense") + "' as  doc_name FROM            acc_expenses_trans INNER JOIN " &
                   " acc_expenses_master ON acc_expenses_trans.expense_acc_ref = acc_expenses_master.acc_ref LEFT OUTER JOIN   " &
                   " UserMast ON acc_expenses_trans.user_id = UserMast.User_Id where  acc_expenses_trans.doc_date = convert(datetime,@sales_date ) and acc_expenses_trans.status='P' "
        If filter <> "-1" Then
            ss = ss + "  and acc_expenses_trans.acc_ref=@filter "
        End If

        ss = ss + "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select name from cust_master where code=(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as Name,(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO) as Code,(select User_Name from UserMast where User_Id=(select bill_mast.user_id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as UserName,acc_ref,sum(PAYMENTGIVEN) as amount,N'INV' as doc_type,pos_bill_payment.stampdatetime as Time,N'" + Tran("INV") + "' as  doc_name  from pos_bill_payment " & vbCrLf &
                "                where PAYTYPE is null and pos_bill_payment.sales_date=convert(datetime,@sales_date ) group by sales_date,bill_no,paymode,stampdatetime,acc_ref "
        If filter <> "-1" Then
            ss = ss + "  having pos_bill_payment.acc_ref=@filter "
        End If

        ss = ss + "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select name from cust_master where code=(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as Name,(select bill_mast.Cust_Id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO) as Code,(select User_Name from UserMast where User_Id=(select bill_mast.user_id from bill_mast where Bill_Mast.bill_no=pos_bill_payment.BILL_NO)) as UserName,acc_ref,sum(PAYMENTGIVEN) as amount,N'Receipt' as doc_type,pos_bill_payment.stampdatetime as Time,N'" + Tran("Receipt") + "'  as  doc_name from pos_bill_payment " & vbCrLf &
        "where PAYTYPE = N'Collect Credit Customer' and sales_date=convert(datetime,@sales_date )  group by sales_date,bill_no,paymode,stampdatetime,acc_ref "
        If filter <> "-1" Then
            ss = ss + "  having pos_bill_payment.acc_ref=@filter "
        End If

        ss = ss + "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select pay_en_name from pos_pay_master where pay_id=pos_pay_trans.pay_id) as Name,convert(varchar(50),pay_id) as Code,(select User_Name from UserMast where User_Id=pos_pay_trans.user_id) as UserName,acc_ref,amt*-1 as amount,N'Out' as doc_type,pos_pay_trans.stampdatetime as Time ,N'" + Tran("Out") + "' as  doc_name from pos_pay_trans where   pay_type='Cash Out'  and sales_date=convert(datetime,@sales_date )  "
        If filter <> "-1" Then
            ss = ss + "  and pos_pay_trans.acc_ref=@filter "
        End If

        ss = ss + "Select sales_date as doc_date,convert(varchar(50),bill_no ) as doc_ref,(select pay_en_name from pos_pay_master where pay_id=pos_pay_trans.pay_id) as Name,convert(varchar(50),pay_id) as Code,(select User_Name from UserMast where User_Id=pos_pay_trans.user_id) as UserName,acc_ref,amt as amount,N'In' as doc_type,pos_pay_trans.stampdatetime as Time,N'" + Tran("In") + "'  as  doc_name  from pos_pay_trans where   pay_type='Cash In'  and sales_date=convert(datetime,@sales_date )  "
        If filter <> "-1" Then
            ss = ss + "  and pos_pay_trans.acc_ref=@filter "
        End If

        ss = ss + "SELECT   acc_tran_header.tran_date as doc_date, convert(varchar(50),acc_tran_header.tran_ref) as doc_ref,acc_tran_header.descr as Name,'0' as Code,UserMast.User_Name as UserName, " &
            " acc_trans_master.acc_ref,  (ISNULL(acc_trans_master.drAmt,0) - ISNULL(acc_trans_master.crAmt,0)) as amount,N'Manual' as doc_type ,acc_trans_master.stampdatetime as Time,N'" + Tran("Manual Entery") + "'  as  doc_name FROM            acc_tran_header INNER JOIN  " &
            " acc_trans_master ON acc_tran_header.tran_ref = acc_trans_master.tran_ref INNER JOIN  " &
            " UserMast ON acc_tran_header.user_id = UserMast.User_Id  where   acc_tran_header.from_doc_ref='Manual'  and acc_tran_header.tran_date=convert(datetime,@sales_date )  "
        ' Same account rule as in Old_sql: "-1" limits manual lines to the BoxesList accounts.
        If filter <> "-1" Then
            ss = ss + "  and acc_trans_master.acc_ref=@filter "
        Else
            ss = ss + "  and acc_trans_master.acc_ref in (" + BoxesList + ") "
        End If

        Return ss
    End Function
    ''' <summary>
    ''' Holds the result of the last load_report. btn_print reads it, so the printout always
    ''' reflects the most recent load.
    ''' </summary>
    Public Property dst_report As New DataSet
    ''' <summary>
    ''' Rebuilds dst_report for the picker date and the given account filter, then rebinds and
    ''' formats the grid. Any failure shows a message box and leaves the grid as it was before the
    ''' failed load.
    ''' </summary>
    Sub load_report(Optional filter As String = "0")
        Try
            dst_report = New DataSet
            Dim des As String
            ' Both sides are reformatted with GlobalDatedFromat before comparing, so only the date
            ' part counts. Dates after the fixed cutoff use new_sql and earlier dates use Old_sql.
            If CDate(Format(DateTimePicker1.Value, GlobalDatedFromat)) > CDate(Format(CDate("2022-01-31"), GlobalDatedFromat)) Then
                des = new_sql(filter)
            Else
                des = Old_sql(filter)
            End If


            Dim cm As New SqlClient.SqlCommand(des, Connect)
            cm.CommandType = CommandType.Text
            ' The date goes in as a formatted string, and each statement converts it with
            ' convert(datetime, @sales_date). A null filter is sent as an empty string.
            cm.Parameters.AddWithValue("@sales_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            cm.Parameters.AddWithValue("@filter", If(filter, ""))

            Dim da As New SqlClient.SqlDataAdapter(cm)
            ' A batch with several SELECTs fills several tables, named "sales_date",
            ' "sales_date1", "sales_date2" and so on in statement order.
            da.Fill(dst_report, "sales_date")


            ' Every extra table is merged into "sales_date", so the grid, the total and the print
            ' all work from that single table. The extra tables stay in the DataSet.
            For Each dat As DataTable In dst_report.Tables
                If dat.TableName <> "sales_date" Then
                    dst_report.Tables("sales_date").Merge(dat)

                End If

            Next
            DataGridView1.DataSource = dst_report
            DataGridView1.DataMember = "sales_date"

            ' Sorting by Time interleaves all document kinds in the order they were stamped.
            DataGridView1.Sort(DataGridView1.Columns("Time"), System.ComponentModel.ListSortDirection.Ascending)
            DataGridView1.Columns("Name").Width = 160
            ' acc_ref and doc_type are hidden but kept. doc_type drives the double-click dispatch,
            ' and acc_ref is used by btn_print to look up the account name.
            DataGridView1.Columns("acc_ref").Visible = False
            DataGridView1.Columns("doc_type").Visible = False

            DataGridView1.Columns("amount").DefaultCellStyle.Format = Currency_Format

            ' Each visible header goes through Tran. Headers with no entry in Tran keep their
            ' column names.
            For Each col As DataGridViewColumn In DataGridView1.Columns
                If col.Visible Then
                    col.HeaderText = Tran(col.HeaderText)
                End If
            Next
            Dim t As Double = 0
            Try

                ' Compute returns DBNull when the table has no rows. Assigning that to a Double
                ' throws, the empty Catch swallows it, and the total stays 0.
                t = dst_report.Tables("sales_date").Compute("sum(amount)", "")

            Catch ex As Exception
            End Try

            btn_total.Text = t
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Comma-separated, single-quoted acc_ref codes of every bank and cash account, inserted into
    ''' the SQL as an IN list.
    ''' </summary>
    Public Property BoxesList As String
    ''' <summary>
    ''' Loads bank and cash accounts as acc_ref/name pairs into one table, fills BoxesList, and adds
    ''' the "0" credit entry and the "-1" all entry used as filters. On any exception the error is
    ''' swallowed and the function returns Nothing.
    ''' </summary>
    Function GetAcc_Name(ByVal vl As String) As DataSet
        Try

            BoxesList = Nothing
            Dim des As String = "select acc_ref,bank_name as name from acc_bank_master ;"

            des = des + "select acc_ref,cash_name as name from acc_cash_master ;"


            Dim cm As New SqlClient.SqlCommand(des, Connect)
            cm.Parameters.AddWithValue("@acc_ref", vl)
            cm.CommandType = CommandType.Text

            Dim do1 As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cm)
            ' The two statements fill "payment" and "payment1". Merging the second into the first
            ' gives one list whose name column holds either bank_name or cash_name.
            da.Fill(do1, "payment")
            do1.Tables(0).Merge(do1.Tables(1))

            ' Codes are quoted and joined in row order. For example, bank row B1 followed by cash
            ' row C1 yields "'B1','C1'". BoxesList is reset to Nothing first, so the first row
            ' starts the list without a leading comma.
            For Each rr As DataRow In do1.Tables(0).Rows
                If Not IsNothing(BoxesList) Then
                    BoxesList = BoxesList + ",'" & rr("acc_ref") & "'"
                Else
                    BoxesList = "'" & rr("acc_ref") & "'"

                End If

            Next

            ' The special rows are added after BoxesList is built, so "0" and "-1" never appear in
            ' the IN list. The label of the "0" entry depends on the language.
            If default_language_master_id <> 1 Then
                do1.Tables(0).Rows.Add("0", "مبيعات او مشتريات أجلة")
            Else
                do1.Tables(0).Rows.Add("0", "Credit Sales Or Purchase")

            End If
            do1.Tables(0).Rows.Add("-1", "All الكل")

            ' Marks the added rows as unchanged so the table behaves as plain lookup data.
            do1.AcceptChanges()

            Return do1
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' A date change reloads with whatever account is currently selected.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        load_report(cmb_acc.SelectedValue)
    End Sub
    ''' <summary>
    ''' Opens the report for the double-clicked row, based on its hidden doc_type. Types with no
    ''' case, such as Expense, Manual or the negated payment kinds, do nothing. Any exception is
    ''' swallowed.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Try
            If Not IsNothing(DataGridView1.CurrentRow) Then
                With DataGridView1.CurrentRow
                    Select Case .Cells("doc_type").Value
                        Case "INV"
                            Dim fr As New frmBil_Report
                            fr.txtBillNo.Text = .Cells("doc_ref").Value
                            fr.cmb_branch.SelectedValue = Branch_Code
                            ' The POS paper size defaults to "Roll" when null. Only "A4" selects
                            ' the second layout in the bill report.
                            Dim ff As Object = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("papper_size"), "Roll")
                            fr.sale_date = .Cells("doc_date").Value
                            If ff = "A4" Then
                                fr.ComboBox1.SelectedIndex = 1
                            Else
                                fr.ComboBox1.SelectedIndex = 0
                            End If
                            fr.btnPrint_Click(sender, New System.EventArgs)

                        ' Both receipt-voucher kinds open the same voucher printout, with the
                        ' customer filter cleared.
                        Case "Credit Receipt Voucher", "Receipt Voucher"
                            Dim fr As New pop_receipt_voucher
                            fr.BringToFront()
                            fr.txtDocRefFrom.Text = .Cells("doc_ref").Value
                            fr.txtfromcust.Text = ""
                            fr.btnPrint_Click(sender, New System.EventArgs)

                        Case "Receipt"
                            Dim fr As New pop_pos_receipt_voucher_report
                            fr.rd_details.Checked = True
                            fr.txt_bill_no.Text = .Cells("doc_ref").Value
                            ' The POS receipt report gets a range from ten years ago until now, so
                            ' the bill number alone finds the record.
                            fr.dtfrom.Value = DateAdd(DateInterval.Year, -10, Now)
                            fr.dtto.Value = Now
                            fr.btnPrint_Click(sender, New System.EventArgs)


                        Case "In"
                            Dim fr As New frm_pos_cash_transactions_report
                            ' In and Out open the cash transactions report with pay type index 2
                            ' or 1 and no document reference, so it lists transactions rather than
                            ' the clicked row.
                            fr.cmb_pay_type.SelectedIndex = 2
                            fr.Show()

                        Case "Out"
                            Dim fr As New frm_pos_cash_transactions_report
                            fr.cmb_pay_type.SelectedIndex = 1
                            fr.Show()
                        ' The document and date ranges are both set to this one row, so the
                        ' printout covers only the clicked document.
                        Case "Sales Invoice"
                            Dim fr As New frmSalesInvoice_Report
                            fr.txtDocRefFrom.Text = .Cells("doc_ref").Value
                            fr.txtDocRefTo.Text = .Cells("doc_ref").Value
                            fr.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
                            fr.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
                            fr.btnPrint_Click(Me, New System.EventArgs)

                        Case "Purchase Invoice"
                            Dim fr As New Pop_Purchase_iNVOICE_Report
                            fr.txtDocRefFrom.Text = .Cells("doc_ref").Value
                            fr.txtDocRefTo.Text = .Cells("doc_ref").Value
                            fr.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
                            fr.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
                            fr.btnPrint_Click(Me, New System.EventArgs)

                        Case "Purchase Return"
                            Dim fr As New frmPurchaseReturn_Report
                            fr.txtDocRefFrom.Text = .Cells("doc_ref").Value
                            fr.txtDocRefTo.Text = .Cells("doc_ref").Value
                            fr.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
                            fr.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
                            fr.btnPrint_Click(Me, New System.EventArgs)

                        Case "Payment Voucher"
                            Dim fr As New pop_payment_voucher
                            fr.txtDocRefFrom.Text = .Cells("doc_ref").Value
                            fr.MaskedTextBox1.Text = ""
                            fr.MaskedTextBox2.Text = ""
                            fr.rd_pr_document.Checked = True
                            fr.btnPrint_Click(Me, New System.EventArgs)

                        Case "Sales Return"
                            Dim fr As New frmSalesReturn_Report
                            fr.txtDocRefFrom.Text = .Cells("doc_ref").Value
                            fr.txtDocRefTo.Text = .Cells("doc_ref").Value
                            fr.MaskedTextBox1.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
                            fr.MaskedTextBox2.Text = Format(CDate(.Cells("doc_date").Value), GlobalDatedFromat)
                            fr.btnPrint_Click(Me, New System.EventArgs)

                    End Select

                End With
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The DataSource is assigned before ValueMember. While binding, SelectedValue briefly holds a
    ''' DataRowView, which cmb_acc_SelectedIndexChanged ignores.
    ''' </summary>
    Private Sub frm_pos_cash_flow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmb_acc.DataSource = GetAcc_Name("").Tables("payment")
        cmb_acc.ValueMember = "acc_ref"
        cmb_acc.DisplayMember = "name"

        ' Selecting "-1" raises SelectedIndexChanged, which loads the first report for all
        ' accounts.
        cmb_acc.SelectedValue = "-1"
    End Sub
    Private Sub cmb_acc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_acc.SelectedIndexChanged
        Try

            ' Skips the events fired during binding, when SelectedValue is still a DataRowView
            ' rather than an account code.
            If TryCast(cmb_acc.SelectedValue, DataRowView) Is Nothing Then
                load_report(cmb_acc.SelectedValue)
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a readable account name to each row of the loaded data, copies it with the company
    ''' master into a new DataSet, and shows it in a Crystal report with the date and
    ''' currency-decimal parameters.
    ''' </summary>
    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        ' Checked first so that printing twice does not try to add the column again.
        If Not dst_report.Tables(0).Columns.Contains("acc_name") Then
            dst_report.Tables(0).Columns.Add("acc_name", GetType(String))
        End If
        For Each ro As DataRow In dst_report.Tables(0).Rows
            ' Looks up each row's acc_ref in the cmb_acc table, so '0' rows get the credit label.
            ' A code missing from that table makes the (0) index throw.
            ro("acc_name") = cmb_acc.DataSource.select(" acc_ref='" & ro("acc_ref") & "'")(0)("name")
        Next
        dst_report.AcceptChanges()
        ' The new column also appears in the bound grid, so it is hidden there.
        DataGridView1.Columns("acc_name").Visible = False
        ' The copy is renamed and given COMPANY_MASTER, which leaves the grid's bound DataSet
        ' unchanged.
        Dim do2 As DataSet = dst_report.Copy()
        do2.DataSetName = "cash_drawer_report"
        do2.Tables(0).TableName = "cash_drawer_report"
        Dim cm As New SqlClient.SqlCommand("Select * from company_master", Connect)
        cm.CommandType = CommandType.Text
        Dim da As New SqlClient.SqlDataAdapter(cm)
        da.Fill(do2, "COMPANY_MASTER")
        Dim rp As New CrystalDecisions.CrystalReports.Engine.ReportClass
        ' Uses the matching .rpt file from the report path when it exists. If it does not, both
        ' branches fall back to the compiled rpt_cash_drawer_report_en.
        If default_language_master_id <> 1 Then
            Dim tt1 As String = IO.Path.Combine(mycon.con().Report_Path, "rpt_cash_drawer_report_ar.rpt")
            If Not IO.File.Exists(tt1) Then
                rp = New rpt_cash_drawer_report_en
            Else
                rp.Load(tt1)
            End If

        Else


            Dim tt1 As String = IO.Path.Combine(mycon.con().Report_Path, "rpt_cash_drawer_report_en.rpt")
            If Not IO.File.Exists(tt1) Then
                rp = New rpt_cash_drawer_report_en
            Else
                rp.Load(tt1)
            End If
        End If
        rp.SetDataSource(do2)
        rp.SetParameterValue("fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))

        rp.SetParameterValue("curr", Default_Currency_Decimal)

        Dim fr As New frmReports_Viewer
        fr.CrystalReportViewer1.ReportSource = rp
        fr.Show()

    End Sub
End Class
