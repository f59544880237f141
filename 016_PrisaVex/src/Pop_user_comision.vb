' Builds a sales-commission report for a date range, branch, employee and set of item classes, and
' shows it as an HTML page. Print_Report first fills in missing commission amounts on
' Transactions. It then runs one text batch, from Get_Sql_UserMode (cashier mode) or Get_Sql
' (sales-rep mode), which rebuilds this terminal's rows in rpt_user_commision and selects them. A
' second call, to a stored procedure, fetches payments for the selected bills, and HTMLReport
' renders both tables through BuildPaymentSummaryHTML and BuildSummaryTableHTML. The filters share
' two conventions: an employee value of "0" means all employees, and an empty date or branch
' becomes SQL null, which switches that filter off.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports CrystalDecisions.CrystalReports.Engine

Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.Shared
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Net.Mail
Imports System.Collections.Generic
Imports System.Text
Imports System.IO

''' <summary>
''' Form whose methods share state only through its filter controls and Code.pos_id; Load_Data must
''' have filled cmb_users before a report is built, because every SQL builder reads
''' cmb_users.SelectedValue.
''' </summary>
Public Class Pop_user_comision
    ''' <summary>
    ''' This builds the User-mode batch: clear this terminal's rows, insert POS sales, POS returns,
    ''' back-office invoices and back-office returns, set the balance, then select. Rows are keyed
    ''' by Code.pos_id so each terminal works on its own rows. If an exception occurs it is
    ''' passed on to the caller.
    ''' </summary>
    Function Get_Sql_UserMode() As String
        Try
            Dim str_sql_report = ""
            ' Clearing first makes each run a rebuild; without it, rows left by an earlier run on
            ' this terminal would be selected again and counted twice.
            str_sql_report += "delete from rpt_user_commision where pos_id='" & Code.pos_id & "';"

            Dim sql As String

            sql = ""
            ' Print_Report sends "" for a date box that does not hold a valid date, and may send
            ' "" as the branch. Turning these into null makes each isnull(...) below fall back to
            ' the row's own value, so that filter matches every row. Example: @fromdate '' becomes
            ' null, so the range starts at Bill_Mast.sales_date itself.
            sql += "if @fromdate   ='' set @fromdate = null ; if @todate = '' set @todate = null;if @branch_code='' set @branch_code=null;"

            sql += "insert into   rpt_user_commision  (waiter_id,bill_type,branch_code,branch_name, emp_name, bill_no, sales_date, booking_ref, item_code, barcode, item_name, qty, amt, disc_amt, vat_amt, net_amt, com_perc, com_amt, paid, balance, pos_id) "

            ' In cashier mode a line is credited to Bill_Mast.user_id, the user on the bill, not
            ' to a rep stored on the line. Paid and balance start at 0, and pos_id is appended
            ' unquoted as the value of the last column.
            sql += "SELECT Bill_Mast.user_id AS Code ,'pos' AS Expr1, Bill_Mast.branch_code, SC_LOC.Name AS loc_Name,UserMast.User_Name AS sales_rep, CONVERT(varchar(50), Bill_Mast.bill_no) AS Bill_no, Bill_Mast.sales_date AS shift_date, Transactions.book_ref,  " &
                   "Transactions.item_code, Transactions.Barcode, Transactions.Unit_Name, Transactions.Qty, Transactions.Qty * Transactions.Unit_Price AS amt, Transactions.amt_disc AS disc_amt,  " &
          "Transactions.vat_amt, Transactions.Net_Price AS Net_Amt, Transactions.rep_perc AS waiter_perc, Transactions.comision_amt AS comision, 0.000 AS Expr2, 0.000 AS Expr3,  " & Code.pos_id &
 " FROM            Bill_Mast INNER JOIN  " &
 " Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code = Transactions.branch_code INNER JOIN  " &
 " SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN " &
 " SC_LOC ON Bill_Mast.loc_code = SC_LOC.Code INNER JOIN  " &
 " UserMast ON Bill_Mast.user_id = UserMast.User_Id "

            ' Only sale lines ('SA') are taken, and only from bills that are not cancelled and
            ' have status P or no status. The return insert below uses the same test with 'SR'.
            sql += " Where (Transactions.tran_type='SA')  and (Bill_Mast.sales_date between isnull(convert(datetime,@fromdate),Bill_Mast.sales_date) and  	 isnull(convert(datetime,@todate),Bill_Mast.sales_date)) and (isnull(Bill_Mast.Cancled,'N') <> 'Y') and (isnull(Bill_Mast.status,'P')='P') "
            sql += " and Transactions.branch_code=isnull(@branch_code,Transactions.branch_code) "
            ' When no item class is ticked the list is (''), which no stock_type matches, so no
            ' POS rows are inserted. The back-office inserts below apply no class filter.
            sql += " and (sc_mast.stock_type in " & Get_Selected_class() & ") "
            ' Added only when one employee is picked. Print_Report adds @fuser_id under the same
            ' test, so the parameter is present exactly when the batch refers to it.
            If cmb_users.SelectedValue <> "0" Then sql += " and (isnull(Bill_Mast.user_id,'')=@fuser_id)  "

            ' This order only affects the order in which rows are inserted. The final select has
            ' no order by, and BuildSummaryTableHTML sorts by date itself.
            sql += " order by Bill_Mast.stampdatetime;"

            sql += "insert into   rpt_user_commision  (waiter_id,bill_type,branch_code,branch_name, emp_name, bill_no, sales_date, booking_ref, item_code, barcode, item_name, qty, amt, disc_amt, vat_amt, net_amt, com_perc, com_amt, paid, balance, pos_id) "
            ' POS return lines are copied with Net_Price and comision_amt as stored, with no sign
            ' change, unlike the back-office returns further down.
            sql += " SELECT     Bill_Mast.user_id AS Code,    'pos' AS Expr1, Bill_Mast.branch_code, SC_LOC.Name AS loc_Name, UserMast.User_Name AS sales_rep, CONVERT(varchar(50), Bill_Mast.bill_no) AS Bill_no, Bill_Mast.sales_date AS shift_date, Transactions.book_ref,  " &
      "Transactions.item_code, Transactions.Barcode, Transactions.Unit_Name, Transactions.Qty, Transactions.Qty * Transactions.Unit_Price AS amt, Transactions.amt_disc AS disc_amt, Transactions.vat_amt, Transactions.Net_Price AS Net_Amt, Transactions.rep_perc AS waiter_perc, Transactions.comision_amt AS comision, 0.000 AS Expr2, 0.000 AS Expr3," & Code.pos_id &
               " FROM            Bill_Mast INNER JOIN " &
                         " Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code = Transactions.branch_code INNER JOIN " &
                         " SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN " &
                         " SC_LOC ON Bill_Mast.loc_code = SC_LOC.Code INNER JOIN  " &
                         " UserMast ON Bill_Mast.user_id = UserMast.User_Id   "
            sql += " where (Transactions.tran_type='SR')  and (Bill_Mast.sales_date between isnull(convert(datetime,@fromdate),Bill_Mast.sales_date) and  	 isnull(convert(datetime,@todate),Bill_Mast.sales_date)) and (isnull(Bill_Mast.Cancled,'N') <> 'Y')  and (isnull(Bill_Mast.status,'P')='P') "
            sql += " and Transactions.branch_code=isnull(@branch_code,Transactions.branch_code) "
            sql += " and (sc_mast.stock_type in " & Get_Selected_class() & ") "
            If cmb_users.SelectedValue <> "0" Then sql += " and (isnull(Bill_Mast.user_id,'')=@fuser_id)  "
            sql += ";"

            sql += "insert into   rpt_user_commision  (waiter_id,bill_type,branch_code,branch_name, emp_name, bill_no, sales_date, booking_ref, item_code, barcode, item_name, qty, amt, disc_amt, vat_amt, net_amt, com_perc, com_amt, paid, balance, pos_id) "
            ' Back-office invoices are credited to the header's USR. The left join keeps a header
            ' even when no detail line matches, which gives a row with null item and location
            ' fields.
            sql += "SELECT  SO_IN_HEADER.USR AS sales_man,      'backoffice' AS Expr1, SO_IN_HEADER.branch_code, SC_LOC.Name AS loc_Name, UserMast.User_Name AS sales_rep, SO_IN_HEADER.DOC_REF AS Bill_no, SO_IN_HEADER.DOC_DATE AS shift_date, SO_IN_HEADER.LPO_NO,  " &
                  " SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.barcode, SO_IN_DETAIL.ITEM_DESCR, SO_IN_DETAIL.ITEM_QTY, SO_IN_DETAIL.ITEM_PRICE * SO_IN_DETAIL.ITEM_QTY AS amt, SO_IN_DETAIL.total_line_discount, " &
         " SO_IN_DETAIL.vat_amt, SO_IN_DETAIL.LOC_TOT_AMT AS Net_Amt, SO_IN_DETAIL.sales_man_perc AS waiter_perc, SO_IN_DETAIL.sales_man_amt AS comision, 0.000 AS Expr2, 0.000 AS Expr3,   " & Code.pos_id &
" FROM            UserMast INNER JOIN " &
" SO_IN_HEADER AS SO_IN_HEADER ON UserMast.User_Id = SO_IN_HEADER.USR LEFT OUTER JOIN  " &
           " SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN " &
" SC_LOC ON SO_IN_DETAIL.LOCN_CODE = SC_LOC.Code ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF "

            ' Only documents with status P count here; a null status is read as 'O' and skipped.
            ' Only types IN and CM are taken, and no item-class filter applies to back-office
            ' lines.
            sql += " where    (SO_IN_HEADER.doc_date between isnull(convert(datetime,@fromdate),SO_IN_HEADER.doc_date) and  	 isnull(convert(datetime,@todate),SO_IN_HEADER.doc_date)) and (isnull(SO_IN_HEADER.status,'O') = 'P') and SO_IN_HEADER.doc_type in ('IN','CM') "
            sql += " and SO_IN_HEADER.branch_code=isnull(@branch_code,SO_IN_HEADER.branch_code) "

            If cmb_users.SelectedValue <> "0" Then sql += " and (isnull(SO_IN_HEADER.USR,'')=@fuser_id)  "
            sql += ";"

            sql += "insert into   rpt_user_commision  (waiter_id,bill_type,branch_code,branch_name, emp_name, bill_no, sales_date, booking_ref, item_code, barcode, item_name, qty, amt, disc_amt, vat_amt, net_amt, com_perc, com_amt, paid, balance, pos_id) "
            ' Return document types SR and CR use the same query but negate net amount and
            ' commission. For example, a return of 40 with commission 2 is stored as -40 and -2
            ' and offsets the matching invoice in totals.
            sql += "SELECT        SO_IN_HEADER.USR AS sales_man, 'backoffice' AS Expr1, SO_IN_HEADER.branch_code, SC_LOC.Name AS loc_Name, UserMast.User_Name AS sales_rep, SO_IN_HEADER.DOC_REF AS Bill_no, " &
    " SO_IN_HEADER.DOC_DATE AS shift_date, SO_IN_HEADER.LPO_NO, SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.barcode, SO_IN_DETAIL.ITEM_DESCR, SO_IN_DETAIL.ITEM_QTY,  " &
        " SO_IN_DETAIL.ITEM_PRICE * SO_IN_DETAIL.ITEM_QTY AS amt, SO_IN_DETAIL.total_line_discount, SO_IN_DETAIL.vat_amt, SO_IN_DETAIL.LOC_TOT_AMT * - 1 AS Net_Amt,  " &
          "  SO_IN_DETAIL.sales_man_perc AS waiter_perc, SO_IN_DETAIL.sales_man_amt * - 1 AS comision, 0.000 AS Expr2, 0.000 AS Expr3, " & Code.pos_id &
  " FROM            UserMast INNER JOIN  " &
    " SO_IN_HEADER AS SO_IN_HEADER ON UserMast.User_Id = SO_IN_HEADER.USR LEFT OUTER JOIN" &
           " SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN " &
       " SC_LOC ON SO_IN_DETAIL.LOCN_CODE = SC_LOC.Code ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF "

            sql += " where     (SO_IN_HEADER.doc_date between isnull(convert(datetime,@fromdate),SO_IN_HEADER.doc_date) and  	 isnull(convert(datetime,@todate),SO_IN_HEADER.doc_date)) and (isnull(SO_IN_HEADER.status,'O') = 'P') and SO_IN_HEADER.doc_type in ('SR','CR')"
            sql += " and SO_IN_HEADER.branch_code=isnull(@branch_code,SO_IN_HEADER.branch_code) "
            If cmb_users.SelectedValue <> "0" Then sql += " and (isnull(SO_IN_HEADER.USR,'')=@fuser_id)  "
            sql += ";"



            ' Nothing in this batch fills paid, so in cashier mode balance always ends equal to
            ' net_amt.
            sql += "update rpt_user_commision set balance = net_amt-paid  where rpt_user_commision.pos_id='" & Code.pos_id & "'; "


            str_sql_report += sql

            ' This select is the only statement in the batch that returns rows, so it becomes the
            ' first table of the DataSet that Print_Report fills. Aliases such as Net_Amt,
            ' comision, Unit_Name and shift_date are the names the HTML builders read.
            str_sql_report += "Select waiter_id, bill_type,branch_code,cost, branch_name As loc_Name, emp_name As sales_rep, bill_no As Bill_no, sales_date As shift_date, booking_ref, item_code, barcode, item_name As Unit_Name, qty, amt As Amt, disc_amt As Disc_amt, vat_amt As vat_amt, net_amt As Net_Amt, com_perc As waiter_perc, com_amt As comision, paid, balance, pos_id from rpt_user_commision where pos_id='" & Code.pos_id & "';"
            Return str_sql_report

        Catch ex As Exception
            Throw

        End Try
    End Function

    ''' <summary>
    ''' Builds the sales-rep batch. It follows the same steps and fills the same columns as
    ''' Get_Sql_UserMode, but credits each line to the rep stored on it (Transactions.sales_rep or
    ''' SO_IN_DETAIL.sales_man_code). It also fills paid from three payment sources before setting
    ''' balance.
    ''' </summary>
    Function Get_Sql() As String
        Dim str_sql_report = ""
        str_sql_report += "delete from rpt_user_commision where pos_id='" & Code.pos_id & "';"

        Dim sql As String

        sql = ""
        sql += "if @fromdate   ='' set @fromdate = null ; if @todate = '' set @todate = null;if @branch_code='' set @branch_code=null;"

        sql += "insert into   rpt_user_commision  (waiter_id,bill_type,branch_code,branch_name, emp_name, bill_no, sales_date, booking_ref, item_code, barcode, item_name, qty, amt, disc_amt, vat_amt, net_amt, com_perc, com_amt, paid, balance, pos_id) "

        ' Sales_Repr is left-joined, so a line whose rep code has no master row is still inserted,
        ' with a null rep name. The where clause drops lines whose rep is null, '' or '0'.
        sql += "SELECT      Sales_Repr.code,'pos',Bill_Mast.branch_code,  SC_LOC.Name AS loc_Name, Sales_Repr.Name AS sales_rep, CONVERT(varchar(50), Bill_Mast.bill_no) AS Bill_no, Bill_Mast.sales_date  as shift_date, Transactions.book_ref,                           " &
               "Transactions.item_code, Transactions.Barcode, Transactions.Unit_Name,  transactions.Qty, Transactions.Qty * Transactions.Unit_Price AS amt, Transactions.amt_disc AS disc_amt,                            " &
               "transactions.vat_amt, Transactions.Net_Price AS Net_Amt, Transactions.rep_perc AS waiter_perc, Transactions.comision_amt AS comision,0.000,0.000," & Code.pos_id &
               " FROM            Bill_Mast INNER JOIN                          " &
    "Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code =  transactions.branch_code INNER JOIN                          " &
            "SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN                          " &
            "SC_LOC ON Bill_Mast.loc_code = SC_LOC.Code LEFT OUTER JOIN                          " &
            "Sales_Repr ON Transactions.sales_rep = sales_Repr.Code  "
        sql += " where (Transactions.tran_type='SA') and  (isnull(Transactions.sales_rep,'0') <> '0')  and (isnull(Transactions.sales_rep,'') <> '') and (Bill_Mast.sales_date between isnull(convert(datetime,@fromdate),Bill_Mast.sales_date) and  	 isnull(convert(datetime,@todate),Bill_Mast.sales_date)) and (isnull(Bill_Mast.Cancled,'N') <> 'Y') and (isnull(Bill_Mast.status,'P')='P') "
        sql += " and Transactions.branch_code=isnull(@branch_code,Transactions.branch_code) "
        sql += " and (sc_mast.stock_type in " & Get_Selected_class() & ") "
        ' In this mode the employee combo lists Sales_Repr codes (see Load_Data), so @fuser_id is
        ' compared with the line's rep, not the bill's user.
        If cmb_users.SelectedValue <> "0" Then sql += " and (isnull(Transactions.sales_rep,'')=@fuser_id)  "

        sql += " order by Bill_Mast.stampdatetime;"

        sql += "insert into   rpt_user_commision  (waiter_id,bill_type,branch_code,branch_name, emp_name, bill_no, sales_date, booking_ref, item_code, barcode, item_name, qty, amt, disc_amt, vat_amt, net_amt, com_perc, com_amt, paid, balance, pos_id) "
        sql += " SELECT    Sales_Repr.code,   'pos',Bill_Mast.branch_code, SC_LOC.Name AS loc_Name, Sales_Repr.Name AS sales_rep, CONVERT(varchar(50), Bill_Mast.bill_no) AS Bill_no, Bill_Mast.sales_date  as shift_date, Transactions.book_ref,                           " &
        "Transactions.item_code, Transactions.Barcode, Transactions.Unit_Name,  transactions.Qty, Transactions.Qty * Transactions.Unit_Price AS amt, Transactions.amt_disc AS disc_amt,                            " &
"transactions.vat_amt, Transactions.Net_Price AS Net_Amt, Transactions.rep_perc AS waiter_perc, Transactions.comision_amt AS comision ,0.000,0.000," & Code.pos_id & "  FROM            Bill_Mast INNER JOIN                          " &
    "Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code =  transactions.branch_code INNER JOIN                          " &
    "SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN                          " &
    "SC_LOC ON Bill_Mast.loc_code = SC_LOC.Code LEFT OUTER JOIN                          " &
    "Sales_Repr ON Transactions.sales_rep =  sales_Repr.Code   "
        sql += " where (Transactions.tran_type='SR') and  (isnull(Transactions.sales_rep,'0') <> '0') and (isnull(Transactions.sales_rep,'') <> '') and (Bill_Mast.sales_date between isnull(convert(datetime,@fromdate),Bill_Mast.sales_date) and  	 isnull(convert(datetime,@todate),Bill_Mast.sales_date)) and (isnull(Bill_Mast.Cancled,'N') <> 'Y')  and (isnull(Bill_Mast.status,'P')='P') "
        sql += " and Transactions.branch_code=isnull(@branch_code,Transactions.branch_code) "
        sql += " and (sc_mast.stock_type in " & Get_Selected_class() & ") "
        If cmb_users.SelectedValue <> "0" Then sql += " and (isnull(Transactions.sales_rep,'')=@fuser_id)  "
        sql += ";"

        sql += "insert into   rpt_user_commision  (waiter_id,bill_type,branch_code,branch_name, emp_name, bill_no, sales_date, booking_ref, item_code, barcode, item_name, qty, amt, disc_amt, vat_amt, net_amt, com_perc, com_amt, paid, balance, pos_id) "
        ' The rep name is looked up for each row with a subquery on the detail line's
        ' sales_man_code; an unknown code gives a null name.
        sql += "SELECT   SO_IN_DETAIL.sales_man_code as sales_man,   'backoffice',SO_IN_HEADER.branch_code,  SC_LOC.Name AS loc_Name, (select name from Sales_Repr where Sales_Repr.code=SO_in_DETAIL.sales_man_code) AS sales_rep, SO_IN_HEADER.DOC_REF AS Bill_no, SO_IN_HEADER.DOC_DATE AS shift_date, SO_IN_HEADER.LPO_NO,                           " &
        "SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.barcode, SO_IN_DETAIL.ITEM_DESCR, SO_IN_DETAIL.ITEM_QTY, SO_IN_DETAIL.ITEM_PRICE * SO_IN_DETAIL.ITEM_QTY AS amt, SO_IN_DETAIL.total_line_discount, " & vbCrLf &
    "                         SO_IN_DETAIL.vat_amt, SO_IN_DETAIL.LOC_TOT_AMT AS Net_Amt, SO_IN_DETAIL.sales_man_perc AS waiter_perc, SO_IN_DETAIL.sales_man_amt  AS comision ,0.000,0.000," & Code.pos_id & vbCrLf &
"FROM            SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN" & vbCrLf &
                         "                         SC_LOC ON SO_IN_DETAIL.LOCN_CODE = SC_LOC.Code RIGHT OUTER JOIN" & vbCrLf &
    "   SO_IN_HEADER AS SO_IN_HEADER ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF "
        ' The right join would keep headers that have no detail lines, but the sales_man_code test
        ' drops them again, because their detail columns are null.
        sql += " where  (isnull(SO_IN_DETAIL.sales_man_code,'') <> '') and  (SO_IN_HEADER.doc_date between isnull(convert(datetime,@fromdate),SO_IN_HEADER.doc_date) and  	 isnull(convert(datetime,@todate),SO_IN_HEADER.doc_date)) and (isnull(SO_IN_HEADER.status,'O') = 'P') and SO_IN_HEADER.doc_type in ('IN','CM') "
        sql += " and SO_IN_HEADER.branch_code=isnull(@branch_code,SO_IN_HEADER.branch_code) "

        If cmb_users.SelectedValue <> "0" Then sql += " and (isnull(SO_IN_DETAIL.sales_man_code,'')=@fuser_id)  "
        sql += ";"

        sql += "insert into   rpt_user_commision  (waiter_id,bill_type,branch_code,branch_name, emp_name, bill_no, sales_date, booking_ref, item_code, barcode, item_name, qty, amt, disc_amt, vat_amt, net_amt, com_perc, com_amt, paid, balance, pos_id) "
        ' Back-office returns are negated here the same way as in cashier mode, so they reduce a
        ' rep's net and commission totals.
        sql += "SELECT   SO_IN_DETAIL.sales_man_code as sales_man,   'backoffice',SO_IN_HEADER.branch_code,  SC_LOC.Name AS loc_Name, (select name from Sales_Repr where Sales_Repr.code=SO_in_DETAIL.sales_man_code) AS sales_rep, SO_IN_HEADER.DOC_REF AS Bill_no, SO_IN_HEADER.DOC_DATE AS shift_date, SO_IN_HEADER.LPO_NO,                           " &
        "SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.barcode, SO_IN_DETAIL.ITEM_DESCR, SO_IN_DETAIL.ITEM_QTY, SO_IN_DETAIL.ITEM_PRICE * SO_IN_DETAIL.ITEM_QTY AS amt, SO_IN_DETAIL.total_line_discount, " & vbCrLf &
    "                         SO_IN_DETAIL.vat_amt, (SO_IN_DETAIL.LOC_TOT_AMT*-1) AS Net_Amt, SO_IN_DETAIL.sales_man_perc AS waiter_perc, (SO_IN_DETAIL.sales_man_amt*-1)  AS comision ,0.000,0.000," & Code.pos_id & vbCrLf &
"FROM            SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN" & vbCrLf &
                         "                         SC_LOC ON SO_IN_DETAIL.LOCN_CODE = SC_LOC.Code RIGHT OUTER JOIN" & vbCrLf &
    "   SO_IN_HEADER AS SO_IN_HEADER ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF "

        sql += " where    (isnull(SO_IN_DETAIL.sales_man_code,'') <> '') and  (SO_IN_HEADER.doc_date between isnull(convert(datetime,@fromdate),SO_IN_HEADER.doc_date) and  	 isnull(convert(datetime,@todate),SO_IN_HEADER.doc_date)) and (isnull(SO_IN_HEADER.status,'O') = 'P') and SO_IN_HEADER.doc_type in ('SR','CR')"
        sql += " and SO_IN_HEADER.branch_code=isnull(@branch_code,SO_IN_HEADER.branch_code) "

        If cmb_users.SelectedValue <> "0" Then sql += " and (isnull(SO_IN_DETAIL.sales_man_code,'')=@fuser_id)  "
        sql += ";"

        'Payments recording....

        sql += "update rpt_user_commision set paid = (SELECT        SUM(pos_bill_payment.PAYMENTGIVEN)  FROM  pos_bill_payment LEFT OUTER JOIN   payment_method ON  pos_bill_payment.PAYMODE = payment_method.Code  " & vbCrLf &
       "WHERE        (pos_bill_payment.PAYTYPE IS NULL) and  (isnull(payment_method.pay_type ,'')<> 'CUSTOMER') " & vbCrLf &
       "and convert(varchar(50),pos_bill_payment.bill_no)= convert(varchar(50),rpt_user_commision.bill_no )" & vbCrLf &
       "and pos_bill_payment.branch_code=rpt_user_commision.branch_code) where rpt_user_commision.pos_id=@pos_id ;"

        '----------- paid sales for sales invoices in credit customers
        sql += "update rpt_user_commision set paid=isnull(paid,0)+ isnull((SELECT  SUM(CUST_TRAN_DETAILS.amt)  FROM  CUST_TRAN_DETAILS where     convert(varchar(50),CUST_TRAN_DETAILS.bill_no)=convert(varchar(50),rpt_user_commision.bill_no)  and CUST_TRAN_DETAILS.branch_code=rpt_user_commision.branch_code ),0) where rpt_user_commision.pos_id='" & Code.pos_id & "' "
        ' Paid is built in three steps. First, POS payments without a PAYTYPE, and not of a
        ' CUSTOMER pay type, replace paid; this gives null when a bill has none. Next, customer
        ' transaction amounts are added, and then receipt vouchers collected against the bill
        ' number, which are matched without branch. Each missing sum counts as 0. Example: net
        ' 100, POS payments 60, customer details 20 and no receipts give paid 80.
        sql += "update rpt_user_commision set paid=isnull(paid,0)+ isnull((SELECT  SUM(acc_receipt_voucher_details.amount)  FROM  acc_receipt_voucher_details where    collect_from_doc_ref =rpt_user_commision.bill_no  ),0) where rpt_user_commision.pos_id='" & Code.pos_id & "' "

        ' Continuing the example, balance is 100 - 80 = 20. A bill with no payment of any kind
        ' reaches this step with paid 0, because the later updates wrap paid in isnull.
        sql += "update rpt_user_commision set balance = net_amt-paid  where rpt_user_commision.pos_id='" & Code.pos_id & "'; "

        str_sql_report += sql

        str_sql_report += "Select waiter_id, bill_type,branch_code,cost, branch_name As loc_Name, emp_name As sales_rep, bill_no As Bill_no, sales_date As shift_date, booking_ref, item_code, barcode, item_name As Unit_Name, qty, amt As Amt, disc_amt As Disc_amt, vat_amt As vat_amt, net_amt As Net_Amt, com_perc As waiter_perc, com_amt As comision, paid, balance, pos_id from rpt_user_commision where pos_id='" & Code.pos_id & "';"
        Return str_sql_report
    End Function

    ''' <summary>
    ''' Runs the chosen batch, fetches payments for the returned bills, picks a Crystal template and
    ''' opens an HTML preview. Thermal selects the thermal templates. Any exception is shown in a
    ''' message box and no preview opens.
    ''' </summary>
    Sub Print_Report(Optional ByVal Thermal As Boolean = False)
        Try


            ' Fills commission on lines that have a rep percentage but no amount. For example,
            ' Net_Price 200 at rep_perc 5 gives 200*(5/100) = 10. It runs first in the same batch
            ' so the inserts read the new amounts, and it updates every matching transaction in
            ' the table, not only those in the report's range.
            Dim sql As String = "update Transactions set comision_amt=(Net_Price*(rep_perc/100)) where  isnull(comision_amt ,0)= 0 and rep_perc <> 0 ;"
            ' Index 0 is cashier mode and index 1 is sales-rep mode. With neither selected, the
            ' batch holds only the update and returns no table, so reading ds.Tables(0) fails and
            ' the catch reports it.
            Select Case cmb_sale_mode.SelectedIndex

                Case 0
                    sql += Get_Sql_UserMode()

                Case 1
                    sql += Get_Sql()

            End Select
            Dim ds As New DataSet
            Using con = Code.GetConnection(60)
                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandType = CommandType.Text
                    ' The date text is passed as typed, and SQL Server's convert(datetime, ...) in
                    ' the batch parses it. Text that IsDate rejects is sent as "" and nulled by
                    ' the batch.
                    cmd.Parameters.AddWithValue("@fromdate", If(IsDate(MaskedTextBox1.Text), MaskedTextBox1.Text, ""))
                    cmd.Parameters.AddWithValue("@todate", If(IsDate(MaskedTextBox2.Text), MaskedTextBox2.Text, ""))


                    If cmb_users.SelectedValue <> "0" Then cmd.Parameters.AddWithValue("@fuser_id", cmb_users.SelectedValue)
                    ' An empty branch value is nulled by the batch and means all branches.
                    cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                    ' Only the Get_Sql batch reads @pos_id; the binary If sends "" when pos_id is
                    ' Nothing.
                    cmd.Parameters.AddWithValue("@pos_id", If(Code.pos_id, ""))

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds, "load_sales_comision_report")
                    End Using
                End Using
            End Using
            ' Builds the bill filter. For example, bills 101 and 102 in branch B1 give
            ' "'101-B1','102-B1'". A bill with several item lines appears once per line.
            Dim BillNos As String = ""
            For Each ro As DataRow In ds.Tables(0).Rows
                BillNos += String.Format(",'{0}-{1}'", ro("BILL_NO"), ro("branch_code"))
            Next
            BillNos = BillNos.TrimStart(",")

            ' With no report rows the procedure still receives a non-empty list, "''".
            If ds.Tables(0).Rows.Count = 0 Then
                BillNos = "''"
            End If
            Using con = Code.GetConnection(60)
                Using cmd As New SqlCommand("load_sales_comision_report_payments", con)
                    cmd.CommandType = CommandType.StoredProcedure
                    ' Here an invalid date goes as DBNull rather than "", because these parameters
                    ' do not pass through the batch's step that turns '' into null.
                    cmd.Parameters.AddWithValue("@fromdate", If(IsDate(MaskedTextBox1.Text), MaskedTextBox1.Text, DBNull.Value))
                    cmd.Parameters.AddWithValue("@todate", If(IsDate(MaskedTextBox2.Text), MaskedTextBox2.Text, DBNull.Value))
                    cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                    cmd.Parameters.AddWithValue("@filterList", If(BillNos <> "", BillNos, DBNull.Value))

                    Using da As New SqlDataAdapter(cmd)
                        ' Payments land in a second table named
                        ' load_sales_comision_report_payments. The HTML builders look both tables
                        ' up by name and read BILL_NO, branch_code, PAYMODE, ModeName, PAYamt and
                        ' sales_date from it.
                        da.Fill(ds, "load_sales_comision_report_payments")
                    End Using
                End Using
            End Using

            Dim str_rpt As String


            Dim rpt As ReportDocument
            Dim rptname As String

            ' Thermal prints use the details template when rd_per_page is checked, and the plain
            ' thermal template otherwise. Other prints use the summary or the detail template, in
            ' Arabic unless the language id is 1. LoadReport prefers a .rpt file in the report
            ' folder over the compiled class.
            If Thermal Then
                If rd_per_page.Checked Then
                    rptname = mycon.con().Report_Path & "\rpt_sales_comision_report_en_thermall_details.rpt"
                    rpt = LoadReport(rptname, New rpt_sales_comision_report_en_thermall_details)

                Else
                    rptname = mycon.con().Report_Path & "\rpt_sales_comision_report_en_thermall.rpt"
                    rpt = LoadReport(rptname, New rpt_sales_comision_report_en_thermall)

                End If

            Else
                If rd_summary.Checked Then
                    rptname = If(Code.default_language_master_id <> 1, mycon.con().Report_Path & "\rpt_sales_comision_summary_report_ar.rpt", mycon.con().Report_Path & "\rpt_sales_comision_summary_report_en.rpt")
                    rpt = LoadReport(rptname, If(Code.default_language_master_id = 1, New rpt_sales_comision_summary_report_en, New rpt_sales_comision_summary_report_ar))
                Else
                    rptname = If(Code.default_language_master_id <> 1, mycon.con().Report_Path & "\rpt_sales_comision_report_ar.rpt", mycon.con().Report_Path & "\rpt_sales_comision_report_en.rpt")
                    rpt = LoadReport(rptname, If(Code.default_language_master_id = 1, New rpt_sales_comision_report_en, New rpt_sales_comision_report_ar))

                End If

            End If
            For Each t As DataTable In ds.Tables
                ' Each table is written with its schema to an XML file named after the table,
                ' relative to the current directory, which replaces the file from any earlier run.
                t.WriteXml(String.Format("{0}.xml", t.TableName), XmlWriteMode.WriteSchema)

            Next
            ' The preview shows this HTML string.
            str_rpt = HTMLReport(ds)
            rpt.Close()
            rpt.Dispose()

            Dim preview = New frm_html_preview
            preview.btn_action.Visible = True
            preview.btn_action.Text = "Hide Zero Balance"
            preview.WebBrowser1.DocumentText = str_rpt
            If preview.WebBrowser1.Document IsNot Nothing Then preview.WebBrowser1.Document.Window.Size = New Drawing.Size(80, 80)

            preview.Show()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Assembles the HTML page. The two date boxes' text is shown as typed, followed by the payment
    ''' pivot and the bill detail table. On error it shows the message and returns Nothing, so the
    ''' preview gets an empty document.
    ''' </summary>
    Function HTMLReport(ByVal dst As DataSet)
        Try

            Dim cur = Code.Default_Currency_Decimal
            ' Standard numeric format: with 3 decimals the format is "N3", which renders 1234.5 as
            ' 1,234.500, using the current culture's separators.
            Dim currencyFormat = "N" & cur.ToString() ' Example: "N2" for 2 decimal places

            ' Start building the HTML content
            Dim htmlContent As New StringBuilder()

            ' Add HTML header
            htmlContent.AppendLine("<html><head><title>Sales Report</title></head><body>")

            ' Add report title and headers
            htmlContent.AppendLine("<h1>Sales Commision Report</h1>")
            htmlContent.AppendLine($"<h3>From Date: {MaskedTextBox1.Text}</h3>")
            htmlContent.AppendLine($"<h3>To Date: {MaskedTextBox2.Text}</h3>")
            htmlContent.AppendLine(BuildPaymentSummaryHTML(dst, currencyFormat))
            htmlContent.AppendLine("<br><br>")
            htmlContent.AppendLine(BuildSummaryTableHTML(dst, currencyFormat))
            htmlContent.AppendLine("</body></html>")

            Return htmlContent.ToString()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Renders one table row per item line. The lines of each bill sit together, and the bill-level
    ''' cells (Total Bill, one cell per payment mode, Total Paid, Balance) are written once per bill
    ''' and span all its rows through rowspan.
    ''' </summary>
    Function BuildSummaryTableHTML(dst As DataSet, ByVal currencyFormat As String) As String
        Try

            Dim sb As New StringBuilder()
            sb.AppendLine("<table border='1' cellpadding='2' style='border-collapse: collapse; font-family:Tahoma;'>")

            ' Get distinct payment modes
            Dim dtPayments = dst.Tables("load_sales_comision_report_payments")
            ' Payment-mode columns come from every distinct non-empty ModeName across all
            ' payments. Every bill therefore has the same columns, and shows 0 for modes it did
            ' not use.
            Dim distinctPaymentModes As List(Of String) = dtPayments.AsEnumerable().Select(Function(r) r.Field(Of String)("ModeName")).Where(Function(x) Not String.IsNullOrEmpty(x)).Distinct().ToList()

            ' Define column headers, inserting dynamic payment modes immediately after "Total Bill"
            Dim headers As New List(Of String) From {"Employee", "Date", "Bill No.", "Item Code", "Description", "Qty", "Unit Rate", "Taxable Amount",
        "Discount %", "Discount", "Net Taxable Amount", "VAT", "Total Incl VAT", "Com. %", "Com. Amt", "Total Bill"}

            ' Insert additional dynamic payment mode headers after "Total Bill"
            headers.AddRange(distinctPaymentModes)

            ' Append static additional headers
            headers.AddRange(New List(Of String) From {"Total Paid", "Balance"})

            ' Print headers
            sb.AppendLine("<thead><tr>")
            For Each header In headers
                sb.AppendLine($"<th>{header}</th>")
            Next
            sb.AppendLine("</tr></thead><tbody>")

            ' Group rows by branch and bill number, ordered by sales date (ascending)
            Dim groupedData = dst.Tables("load_sales_comision_report").AsEnumerable().
    OrderBy(Function(r) CDate(r("shift_date"))).
    GroupBy(Function(r) r("branch_code").ToString() & "-" & r("Bill_no").ToString()).
    ToDictionary(Function(g) g.Key, Function(g) g.ToList())

            ' Remembers whether a bill has been written yet. It starts empty, so the first bill
            ' gets no separator and the first row of every later bill gets a double top border.
            Dim billno As String = ""

            For Each group In groupedData

                Dim rows = group.Value
                ' The bill total is the sum of its lines' Net_Amt, with nulls counted as 0.
                ' Negated back-office return lines reduce it.
                Dim Net = rows.Sum(Function(r) If(IsDBNull(r("Net_Amt")), 0, Convert.ToDecimal(r("Net_Amt"))))
                Dim totalRows = rows.Count
                Dim Price As Decimal = 0

                Dim billNumber = rows(0).Field(Of String)("Bill_no")
                Dim branchcode = rows(0).Field(Of String)("branch_code")
                For i = 0 To rows.Count - 1
                    Dim row = rows(i)

                    Dim borderStyle = If(i = 0 AndAlso billno <> "", "border-top:3px double black;", "")
                    billno = billNumber.ToString()
                    ' Unit rate is recovered from the line amount, for example 7.50 / 3 = 2.50. A
                    ' zero or null qty gives a rate of 0, and a null Amt counts as 0.
                    Dim qty As Decimal = Convert.ToDecimal(mycon.IsNull(row("qty"), 0))
                    Dim amt As Decimal = Convert.ToDecimal(mycon.IsNull(row("Amt"), 0))
                    Dim discAmt As Decimal = Convert.ToDecimal(mycon.IsNull(row("Disc_amt"), 0))
                    Price = If(qty = 0, 0D, amt / qty)
                    sb.AppendLine($"<tr style='{borderStyle}'>")

                    ' Employee Name
                    sb.AppendLine($"<td>{row("sales_rep")}</td>")


                    ' Sales Date
                    sb.AppendLine($"<td>{CDate(row("shift_date")).ToString("yyyy-MM-dd")}</td>")

                    ' Bill No
                    sb.AppendLine($"<td>{row("Bill_no")}</td>")

                    ' Item Code
                    sb.AppendLine($"<td>{row("item_code")}</td>")

                    ' Description
                    sb.AppendLine($"<td>{row("Unit_Name")}</td>")

                    ' Qty
                    sb.AppendLine($"<td>{row("qty")}</td>")

                    ' Unit Rate
                    sb.AppendLine($"<td>{Price.ToString(currencyFormat)}</td>")

                    ' Taxable Amount
                    sb.AppendLine($"<td>{amt.ToString(currencyFormat)}</td>")

                    ' Discount %
                    sb.AppendLine($"<td></td>")

                    ' Discount
                    sb.AppendLine($"<td>{discAmt.ToString(currencyFormat)}</td>")

                    ' Net Taxable Amount
                    sb.AppendLine($"<td>{(amt - discAmt).ToString(currencyFormat)}</td>")
                    ' VAT
                    sb.AppendLine($"<td>{Convert.ToDecimal(mycon.IsNull(row("vat_amt"), 0)).ToString(currencyFormat)}</td>")

                    ' Incl VAT
                    sb.AppendLine($"<td>{Convert.ToDecimal(mycon.IsNull(row("Net_Amt"), 0)).ToString(currencyFormat)}</td>")

                    ' Rep Perc (If NULL, then 0)
                    sb.AppendLine($"<td>{mycon.IsNull(row("waiter_perc"), 0)}</td>")

                    ' Comision Amount
                    sb.AppendLine($"<td>{Convert.ToDecimal(mycon.IsNull(row("comision"), 0)).ToString(currencyFormat)}</td>")

                    ' Bill totals, once per bill
                    If i = 0 Then
                        ' Total Paid excludes payments whose PAYMODE is "CUS" in any letter case,
                        ' but the per-mode cells do not, so a bill's mode cells can add up to more
                        ' than Total Paid. Example: net 100 paid by cash 70 and CUS 30 shows 70
                        ' and 30 in the mode columns, Total Paid 70 and Balance 30.
                        Dim totalBill = dtPayments.AsEnumerable().Where(Function(r) r("BILL_NO").ToString() = billNumber.ToString() AndAlso r("branch_code").ToString() = branchcode AndAlso r("PAYMODE").ToString.ToUpper <> "CUS").Sum(Function(r) If(IsDBNull(r("PAYamt")), 0, Convert.ToDecimal(r("PAYamt"))))

                        ' The rowspan equals the bill's line count. Later rows of the same bill
                        ' omit these cells, so the spans keep the columns aligned.
                        sb.AppendLine($"<td rowspan='{totalRows}'>{Net.ToString(currencyFormat)}</td>")
                        ' Payment Values for Dynamic Payment Modes
                        For Each paymentMode In distinctPaymentModes

                            ' Sums this bill's payments in one mode, matching on mode name, bill
                            ' number and branch; a null PAYamt counts as 0.
                            Dim paymentAmount = dtPayments.AsEnumerable().Where(Function(r) r("ModeName").ToString() = paymentMode AndAlso r("BILL_NO").ToString() = billNumber.ToString() AndAlso r("branch_code").ToString() = branchcode).Sum(Function(r) If(IsDBNull(r("PAYamt")), 0, Convert.ToDecimal(r("PAYamt"))))
                            sb.AppendLine($"<td rowspan='{totalRows}'>{paymentAmount.ToString(currencyFormat)}</td>")

                        Next

                        ' Total Paid
                        sb.AppendLine($"<td rowspan='{totalRows}'>{totalBill.ToString(currencyFormat)}</td>")

                        ' Balance
                        Dim balance = Net - totalBill
                        sb.AppendLine($"<td rowspan='{totalRows}'>{balance.ToString(currencyFormat)}</td>")
                    End If


                    sb.AppendLine("</tr>")
                Next
            Next

            sb.AppendLine("</tbody></table>")
            Return sb.ToString()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Renders a pivot of payment totals, with one row per sales date and one column per payment
    ''' mode, plus a total for each row, a total for each mode and a grand total. Example: cash 50
    ''' and card 30 on one day and cash 20 on the next give row totals 80 and 20, mode totals 70 and
    ''' 30, and a grand total of 100.
    ''' </summary>
    Function BuildPaymentSummaryHTML(dst As DataSet, ByVal currencyFormat As String) As String
        Try

            Dim sb As New StringBuilder()
            Dim dtpayments = dst.Tables("load_sales_comision_report_payments").AsEnumerable()

            ' Group Data
            Dim groupedData = dtpayments.GroupBy(Function(r) New With {Key .Date = CDate(r("sales_date")).ToString("yyyy-MM-dd"), Key .Mode = r("ModeName").ToString()}).Select(Function(g) New With {.Date = g.Key.Date, .Mode = g.Key.Mode, .Total = g.Sum(Function(r) If(IsDBNull(r("PAYamt")), 0, Convert.ToDecimal(r("PAYamt"))))}).OrderBy(Function(x) DateTime.Parse(x.Date)).ToList()

            ' Get distinct Modes and Dates
            Dim distinctModes = groupedData.Select(Function(x) x.Mode).Distinct().ToList()
            Dim distinctDates = groupedData.Select(Function(x) x.Date).Distinct().ToList()


            ' Print HTML Table
            sb.AppendLine("<br><h3>Payment Summary (Pivot)</h3>")

            sb.AppendLine("<table border='1' cellpadding='2' style='border-collapse: collapse; font-family:Tahoma;'>")
            ' Print Header Row with Modes
            sb.Append("<tr><th>Sales Date</th>")
            For Each mode In distinctModes
                sb.Append($"<th>{mode}</th>")
            Next
            sb.Append("<th>Total</th></tr>")

            sb.AppendLine("</tr>")

            ' Print Data Rows with Each Date
            For Each dt In distinctDates
                sb.Append($"<tr><td>{CDate(dt).ToString("yyyy-MM-dd")}</td>")

                ' Each Cell in the row
                For Each mode In distinctModes

                    ' FirstOrDefault gives Nothing for a date and mode pair with no payments, and
                    ' ?. turns that into a null total. Such a cell shows the literal "0.00"
                    ' instead of using currencyFormat.
                    Dim cellVal = groupedData.FirstOrDefault(Function(x) x.Date = dt AndAlso x.Mode = mode)?.Total
                    sb.Append($"<td>{If(cellVal.HasValue, Convert.ToDecimal(cellVal).ToString(currencyFormat), "0.00")}</td>")

                Next

                ' Total column
                Dim rowTotal = groupedData.Where(Function(x) x.Date = dt).Sum(Function(x) x.Total)
                ' The row total adds all modes for this date, for example 50 + 30 = 80.
                sb.Append($"<td><b>{rowTotal.ToString(currencyFormat)}</b></td>")

                sb.AppendLine("</tr>")

            Next
            ' *** New row for Mode Totals ****
            sb.Append("<tr><td><b>Total</b></td>")
            For Each mode In distinctModes

                ' Sums one mode over all dates, which gives the bottom row's cell for that column.
                Dim modeTotal = groupedData.Where(Function(x) x.Mode = mode).Sum(Function(x) x.Total)

                sb.Append($"<td><b>{modeTotal.ToString(currencyFormat)}</b></td>")

            Next

            ' The grand total equals both the sum of the row totals and the sum of the mode
            ' totals.
            Dim totalGrand = groupedData.Sum(Function(x) x.Total)
            sb.Append($"<td><b>{totalGrand.ToString(currencyFormat)}</b></td>")

            sb.AppendLine("</tr>")


            sb.AppendLine("</table>")

            Return sb.ToString()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function

        End Try
    End Function

    ''' <summary>
    ''' Returns the .rpt file at path when it exists, opened from a temporary copy; otherwise
    ''' returns the compiled report passed in. The caller builds that compiled instance in both
    ''' cases.
    ''' </summary>
    Private Function LoadReport(ByVal path As String, ByVal defaultRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        If System.IO.File.Exists(path) Then
            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument()
            rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
            Return rpt
        Else
            Return defaultRpt
        End If
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Print_Report()
    End Sub
    ''' <summary>
    ''' Fills cmb_users for the current mode: application users in cashier mode, or the selected
    ''' branch's sales reps in sales-rep mode. Both queries return the same four columns so one
    ''' combo binding serves both. Only SqlException is caught; other errors reach the caller.
    ''' </summary>
    Sub Load_Data()
        Dim con As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Try
            con = Code.GetConnection(60)
            Dim str As String

            Select Case cmb_sale_mode.SelectedIndex

                Case 0
                    str = "select  USER_ID, USER_NAME ,convert(image,NULL) as img,0.0 as  comision from usermast  ;"

                Case 1
                    str = "select code as USER_ID,name as USER_NAME ,convert(image,NULL) as img,0.0 as  comision from Sales_Repr  where branch_code=@branch_code;"

            End Select


            cmd = New SqlCommand(str, con)
            ' Falls back to Code.Branch_Code when no branch is selected; CStr("" & ...) turns the
            ' value into a string.
            If cmb_sale_mode.SelectedIndex = 1 Then cmd.Parameters.AddWithValue("@branch_code", CStr("" & mycon.IsNull(cmb_branch.SelectedValue, Code.Branch_Code)))

            Dim ds As New DataSet

            Dim da As New SqlDataAdapter(cmd)

            da.Fill(ds, "sales")
            ' Values follow the column order USER_ID, USER_NAME, img, comision. "0" is the value
            ' every SQL builder and Print_Report test to mean all employees. AcceptChanges marks
            ' the added row as unchanged.
            ds.Tables(0).Rows.Add("0", "All Employee", Nothing, 0)
            ds.AcceptChanges()
            cmb_users.DataSource = ds.Tables(0)
            cmb_users.DisplayMember = "USER_NAME"
            cmb_users.ValueMember = "USER_ID"
            cmb_users.SelectedValue = "0"
            SqlConnection.ClearAllPools()
            con.Close()
            con.Dispose()
            cmd.Dispose()
        Catch ex As SqlException
            If cmd IsNot Nothing Then cmd.Dispose()
            If con IsNot Nothing Then con.Dispose()
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting the mode index raises its change event, which already calls Load_Data when the index
    ''' changes; Load_Data then runs again here. Branches load after the user list, and their change
    ''' event refreshes locations and users.
    ''' </summary>
    Private Sub Pop_Frm_SalesByUser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If DesignMode Then
            Return
        End If
        cmb_sale_mode.SelectedIndex = 0
        ' Only the from date gets a default, today's date. If the to box holds no valid date it is
        ' sent empty, which leaves the range without an upper bound.
        MaskedTextBox1.Text = Format(Now.Date, Code.GlobalDatedFromat)
        Load_Data()
        ' Unchecking and then checking forces CheckedChanged to fire even if the box starts
        ' checked, so every item class ends up ticked.
        chk_select_all_class.Checked = False

        chk_select_all_class.Checked = True
        Code.load_branches(cmb_branch, True)
        Code.load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
        cmb_loc.SelectedValue = Code.Default_Location_Code
    End Sub

    ''' <summary>
    ''' Builds an SQL IN list from the ticked item classes. For example, classes A and B give
    ''' ('A','B'). Sql starts as Nothing, which tells the first item apart from the rest; with
    ''' nothing ticked the method returns ('').
    ''' </summary>
    Function Get_Selected_class() As String
        Dim Sql As String
        For Each li As String In lst_item_class.CheckedItems
            If IsNothing(Sql) Then
                Sql = "('" & li & "'"
            Else
                Sql += ",'" & li & "'"
            End If

        Next
        If IsNothing(Sql) Then
            Return "('')"
        Else
            Sql += ")"
            Return Sql
        End If
    End Function

    ''' <summary>
    ''' sender is read late-bound; the handler ticks or unticks every item class to match the box.
    ''' </summary>
    Private Sub chk_select_all_class_CheckedChanged(sender As Object, e As EventArgs) Handles chk_select_all_class.CheckedChanged
        If sender.checked = True Then
            For i = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(i, CheckState.Checked)
            Next

        Else
            For i = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(i, CheckState.Unchecked)
            Next
        End If

    End Sub

    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the combo is being bound, SelectedValue can be the bound DataRowView instead of a
        ' code; skipping that case keeps a row object from being passed as the branch.
        If TypeOf cmb_branch.SelectedValue Is DataRowView Then
            Exit Sub
        End If

        Code.load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
        Load_Data()
    End Sub


    ''' <summary>
    ''' User ids differ between modes (usermast ids against Sales_Repr codes), so the list is
    ''' reloaded and reset to all employees to avoid filtering by an id from the other list.
    ''' </summary>
    Private Sub cmb_sale_mode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_sale_mode.SelectedIndexChanged
        Load_Data()
        cmb_users.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' Same report as the print button, but using the thermal templates.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Print_Report(True)

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
