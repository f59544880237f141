' Produces the sales quotation report: the filter controls on the form become query parameters,
' and the matching quotation lines are collected into one DataSet. That DataSet is then either
' bound to a Crystal report or turned into an HTML summary page. The print path runs
' btnPrint_Click, then get_dataset, which uses the text from Get_Sql. It then adds tables chosen
' by Business_type, lets Get_RPT pick the report layout, and binds DataSet tables to the main
' report and its subreports by table name. The summary buttons run get_collection_summary, whose
' stored procedure result feeds Print_Collection_summary_HTML_Report. Both fetch paths fill the
' detail table first, because every follow-up query builds its doc_ref list from Tables(0).
Imports System.IO
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Public Class frm_jewllery_quotation_report
    Public doc_type As String = "QU"
    ''' <summary>
    ''' Set on load from the a4_printer_name column of the first Posmaster row, or to an empty
    ''' string when that column is null.
    ''' </summary>
    Public Property Printer_Name As String

    ''' <summary>
    ''' Sets both date boxes to today in GlobalDatedFromat, fills the branch list, picks the first
    ''' ComboBox1 entry and sets the A4 printer as the default printer. Rows(0) requires the
    ''' Posmaster table to hold at least one row; otherwise the index fails and the form does not
    ''' finish loading.
    ''' </summary>
    Private Sub frmSalesInvoice_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)
        ComboBox1.SelectedIndex = 0
        Printer_Name = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("a4_printer_name"), "")
        SetDefaultPrinter(Printer_Name)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Public Function Get_Sql() As String
        ' This prelude runs in the same batch as the SELECT, so the reassigned NULL values are the
        ' ones the WHERE clause sees.
        Dim sql As String = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;if @custfrom='' set @custfrom=null;if @custto='' set @custto=null;if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;"

        ' Returns one row per detail line. UserMast, detail, customer and header are inner-joined,
        ' so a line whose header lacks a matching customer or user is dropped; document terms are
        ' left-joined and come back null when absent. Correlated subqueries add total_paid (the
        ' sum of receipt voucher amounts collected against the ref, 0 when there are none), the
        ' barcode caption, the Arabic item name and the first RTL price for the barcode. The
        ' constant columns (qr, arabicnum, balance and others) are placeholders; btnPrint_Click
        ' fills arabicnum and passes each row to SetQR.
        sql = sql & " 
SELECT     SO_SO_DETAIL.LINE_TYPE, SO_SO_HEADER.branch_code,   0 as vated_amt, '' AS qr, ISNULL ((SELECT        SUM(amount) AS Expr1   FROM            acc_receipt_voucher_details   WHERE        (collect_from_doc_ref = SO_SO_HEADER.DOC_REF)), 0) AS total_paid,   (SELECT        descr  FROM            SC_BAR_CODE  WHERE        (Bar_code = SO_SO_DETAIL.barcode)) AS barcode_caption, CONVERT(int, '000') AS Format,  (SELECT        ar_descr  FROM            SC_MAST   WHERE        (code = SO_SO_DETAIL.ITEM_CODE)) AS ITEM_DESCR_AR, N'' AS arabicnum, SO_SO_HEADER.status, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_UNIT, SO_SO_DETAIL.ITEM_FACTOR,  SO_SO_DETAIL.DISC_AMT AS DTL_DISC_AMT, SO_SO_DETAIL.FOR_TOT_AMT, SO_SO_DETAIL.ITEM_PRICE_FOR, SO_SO_HEADER.DOC_REF, SO_SO_HEADER.DOC_DATE, SO_SO_HEADER.CUST_CODE,   cust_master.TEL, cust_master.MOBILE, SO_SO_HEADER.TRAN_AMT, SO_SO_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_SO_DETAIL.ITEM_QTY, SO_SO_DETAIL.ITEM_DESCR,    cust_master.NAME as CUST_NAME, SO_SO_HEADER.ADDRESS, SO_SO_HEADER.DOC_TYPE, SO_SO_HEADER.cust_ref, SO_SO_HEADER.LPO_NO, SO_SO_DETAIL.serv, SO_SO_HEADER.ANAL1,   cust_master.fax AS cust_fax,  SO_SO_HEADER.vat_amt, SO_SO_HEADER.BASE_AMT, SO_SO_DETAIL.vat_amt AS tran_vat_amt, cust_master.vat_ref, SO_SO_DETAIL.ITEM_PRICE, 0 AS balance,   SO_SO_DETAIL.barcode AS Bar_code, ISNULL(SO_SO_DETAIL.comment, '') AS comment,(SELECT        TOP (1) CUR_PRICE  FROM            SO_sALES_DETAIL  WHERE        (Price_Code = 'RTL') AND (barcode = SO_SO_DETAIL.barcode)) AS other_price, SO_SO_DETAIL.stampdatetime AS Expr1,           sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, SO_SO_DETAIL.total_line_discount, SO_SO_DETAIL.total_cost, SO_SO_DETAIL.vat_mode, SO_SO_DETAIL.total,   SO_SO_DETAIL.local_price, cust_master.EMAIL AS cust_mail, SO_SO_HEADER.lpo_ref, '' AS payment_acc_name, ''   AS payment_acc_ref, UserMast.User_Name, UserMast.User_Id FROM            UserMast INNER JOIN   SO_SO_DETAIL AS SO_SO_DETAIL INNER JOIN   cust_master INNER JOIN   SO_SO_HEADER AS SO_SO_HEADER ON cust_master.CODE = SO_SO_HEADER.CUST_CODE ON SO_SO_DETAIL.DOC_REF = SO_SO_HEADER.DOC_REF ON    UserMast.User_Id = SO_SO_HEADER.USR  LEFT OUTER JOIN   sc_doc_terms ON SO_SO_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_SO_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND    SO_SO_HEADER.branch_code = sc_doc_terms.branch_code  "

        ' The dates are converted to datetime in SQL, so the masked text must be in a form SQL
        ' Server can convert. Customer and item use equality on @custfrom and @itemf; @custto and
        ' @itemt are set by the caller but are not referenced in this text.
        sql = sql & " WHERE        (SO_SO_HEADER.DOC_TYPE = @doc_type) And (SO_SO_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_SO_HEADER.DOC_REF) And ISNULL(@codet, SO_SO_HEADER.DOC_REF)) And                          " &
        " (SO_SO_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_SO_HEADER.DOC_DATE) And ISNULL(CONVERT(datetime, @datet), SO_SO_HEADER.DOC_DATE)) And                          " &
        " (SO_SO_HEADER.CUST_CODE = ISNULL(@custfrom, SO_SO_HEADER.CUST_CODE)) And (SO_SO_DETAIL.ITEM_CODE = ISNULL(@itemf,SO_SO_DETAIL.ITEM_CODE))    "

        ' The control's Value is concatenated as-is, so it must already be a parenthesised SQL
        ' list such as ('O'). A null status is treated as 'O'.
        sql = sql & " And  (isnull(SO_SO_HEADER.status,'O') In " & Me.Usr_document_status1.Value & ")"

        sql = sql & " And (SO_SO_HEADER.doc_type =@doc_type )"


        ' The branch condition is added only when a branch is chosen. @branch_code is still added
        ' as a parameter either way, and is simply unused when the condition is absent.
        If cmb_branch.SelectedValue <> "" Then
            sql = sql & " And  SO_SO_HEADER.branch_code=@branch_code "
        End If

        ' Orders the lines by their entry timestamp, which is the order the DataTable rows keep
        ' after Fill.
        sql = sql & " order by SO_SO_DETAIL.stampdatetime "

        Return sql
    End Function
    ''' <summary>
    ''' Uses the same filter boxes as get_dataset but reads through the stored procedure
    ''' frmSalesInvoice_Report_summary. The document status is passed as plain text, and payments
    ''' from two sources are merged into one "payment" table. After an error the message is shown
    ''' and the function returns Nothing.
    ''' </summary>
    Public Function get_collection_summary(ByVal sender As Object) As DataSet
        Try

            Dim cn As SqlConnection = Code.GetConnection(60)
            Dim sql As String = "frmSalesInvoice_Report_summary"
            Dim command As SqlCommand
            command = New SqlCommand(sql, cn)

            command.CommandType = CommandType.StoredProcedure
            command.Parameters.AddWithValue("@custfrom", Me.txtCust_CodeFrom.Text)
            command.Parameters.AddWithValue("@custTO", Me.txtCust_CodeFrom.Text)

            command.Parameters.AddWithValue("@datef", Me.MaskedTextBox1.Text)
            command.Parameters.AddWithValue("@datet", Me.MaskedTextBox2.Text)
            command.Parameters.AddWithValue("@codef", Me.txtDocRefFrom.Text)
            command.Parameters.AddWithValue("@codet", Me.txtDocRefTo.Text)
            command.Parameters.AddWithValue("@doc_type", doc_type)
            command.Parameters.AddWithValue("@itemf", Me.txt_item_code.Text)
            command.Parameters.AddWithValue("@itemt", Me.txt_item_code.Text)
            ' An empty string is sent when no branch is selected, whereas get_dataset falls back
            ' to Branch_Code.
            command.Parameters.AddWithValue("@branch_code", mycon.IsNull(Me.cmb_branch.SelectedValue, ""))
            ' Strips the SQL list syntax for the stored procedure: ('O','C') becomes O,C after the
            ' three Replace calls.
            Dim doc_status = Me.Usr_document_status1.Value
            doc_status = doc_status.Replace("(", "")
            doc_status = doc_status.Replace(")", "")

            doc_status = doc_status.Replace("'", "")
            command.Parameters.AddWithValue("@doc_status", doc_status)
            Dim da As New SqlDataAdapter
            da.SelectCommand = command
            Dim ds As New DataSet
            ' Filled first, so it is Tables(0), the table the doc_ref loop below reads.
            da.Fill(ds, "Sales_Invoice_report")

            command = New SqlCommand("Select * from company_master", cn)
            command.CommandType = CommandType.Text
            da = New SqlDataAdapter(command)
            ' Print_Collection_summary_HTML_Report takes its heading from Rows(0)("NAME") of this
            ' table, so the table needs at least one row.
            da.Fill(ds, "COMPANY_MASTER")

            ' Builds a quoted, comma-separated IN list from every detail row's doc_ref and doubles
            ' embedded quotes: refs Q1 and O'K give 'Q1','O''K'. A document with several lines
            ' repeats its ref, which IN tolerates.
            Dim doc_refs As String
            For Each r As DataRow In ds.Tables(0).Rows
                If IsNothing(doc_refs) Then
                    doc_refs = "'" & Replace(r("doc_ref").ToString(), "'", "''") & "'"
                Else
                    doc_refs = doc_refs & ",'" & Replace(r("doc_ref").ToString(), "'", "''") & "'"
                End If
            Next
            ' With no rows the list falls back to '', which keeps the IN clause valid and matches
            ' only empty refs.
            If IsNothing(doc_refs) Then
                doc_refs = "''"
            End If
            ' Posted receipt vouchers (header STATUS='P') collected against the listed documents.
            ' The column names here set the shape of the "payment" table.
            sql = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                                     acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
            where acc_receipt_voucher_header.STATUS='P' and acc_receipt_voucher_details.collect_from_doc_ref in (" & doc_refs & ")  ;"
            command = New SqlCommand(sql, cn)
            command.CommandType = CommandType.Text
            da = New SqlDataAdapter(command)
            da.Fill(ds, "payment")
            ' Reads payments stored directly on the invoice and aliases them into the voucher
            ' columns: doc_ref becomes collect_from_doc_ref, id becomes doc_ref, payment_class
            ' becomes pay_mode, and the account name becomes method_name. Fill therefore appends
            ' them to the existing "payment" table, and the summary sums both sources by pay_mode.
            sql = "select doc_date,doc_ref as collect_from_doc_ref,id as doc_ref,payment_class as pay_mode ,
(select acc_name from acc_master where acc_master.acc_ref=cl_sales_invoice_payment.payment_acc_ref) as method_name,'' as bank_name ,'' as ref_no ,doc_date as ref_date,amount as doc_tran_amt,amount   from cl_sales_invoice_payment where  cl_sales_invoice_payment.doc_ref in (" & doc_refs & ")  ;"
            command = New SqlCommand(sql, cn)
            command.CommandType = CommandType.Text
            da = New SqlDataAdapter(command)
            da.Fill(ds, "payment")
            ' ClearAllPools empties every SqlClient connection pool in the process, not only this
            ' connection's pool, before the connection is closed and disposed.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            command.Dispose()
            Return ds
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Feeds the Crystal print path. It fills Sales_Invoice_report from Get_Sql, COMPANY_MASTER,
    ''' and "payment" (receipt vouchers only), then the tables chosen by Business_type. On error it
    ''' shows the message and returns Nothing.
    ''' </summary>
    Public Function get_dataset(ByVal sender As Object) As DataSet
        Try


            Dim cn As SqlConnection = Code.GetConnection(60)

            ' The date boxes are cleared unless the caller is btnPrint, btn_summary or
            ' btn_collection_summary. Get_Sql turns the empty dates into NULL, so those other
            ' callers get all dates, and the cleared text stays visible on the form. sender must
            ' expose a Name member, because it is read late-bound.
            If Not (sender.name = "btnPrint" Or sender.name = "btn_summary" Or sender.name = "btn_collection_summary") Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""

            End If

            Dim sql As String = Get_Sql()
            Dim command As SqlCommand
            command = New SqlCommand(sql, cn)
            command.CommandType = CommandType.Text
            command.Parameters.AddWithValue("@custfrom", Me.txtCust_CodeFrom.Text)
            command.Parameters.AddWithValue("@custTO", Me.txtCust_CodeFrom.Text)

            command.Parameters.AddWithValue("@datef", Me.MaskedTextBox1.Text)
            command.Parameters.AddWithValue("@datet", Me.MaskedTextBox2.Text)
            command.Parameters.AddWithValue("@codef", Me.txtDocRefFrom.Text)
            command.Parameters.AddWithValue("@codet", Me.txtDocRefTo.Text)
            command.Parameters.AddWithValue("@doc_type", doc_type)
            command.Parameters.AddWithValue("@itemf", Me.txt_item_code.Text)
            command.Parameters.AddWithValue("@itemt", Me.txt_item_code.Text)
            ' Falls back to the Branch_Code value when nothing is selected. Get_Sql adds the
            ' branch condition only for a selected branch, so this fallback is not used by the
            ' query.
            command.Parameters.AddWithValue("@branch_code", mycon.IsNull(Me.cmb_branch.SelectedValue, Branch_Code))
            Dim da As New SqlDataAdapter
            da.SelectCommand = command
            Dim ds As New DataSet
            da.Fill(ds, "Sales_Invoice_report")

            command = New SqlCommand("Select * from company_master", cn)
            command.CommandType = CommandType.Text
            da = New SqlDataAdapter(command)
            da.Fill(ds, "COMPANY_MASTER")
            ' Same quoted IN-list construction as in get_collection_summary, with '' used when
            ' there are no rows.
            Dim doc_refs As String
            For Each r As DataRow In ds.Tables(0).Rows
                If IsNothing(doc_refs) Then
                    doc_refs = "'" & Replace(r("doc_ref").ToString(), "'", "''") & "'"
                Else
                    doc_refs = doc_refs & ",'" & Replace(r("doc_ref").ToString(), "'", "''") & "'"
                End If
            Next
            If IsNothing(doc_refs) Then
                doc_refs = "''"
            End If
            sql = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                         acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
where acc_receipt_voucher_header.STATUS='P' and acc_receipt_voucher_details.collect_from_doc_ref in (" & doc_refs & ")  ;"
            command = New SqlCommand(sql, cn)
            command.CommandType = CommandType.Text
            da = New SqlDataAdapter(command)
            da.Fill(ds, "payment")
            ' Only Jewellery and Optical add tables here; Restaurant and any other type add none.
            Select Case Business_type

                Case LanriDex.LanriDex.BusinessType.Jewellery
                    ' Jewellery specifications whose product_no, converted to text, equals a
                    ' barcode on any detail line of the listed refs. The subquery matches on
                    ' doc_ref only, not on document type or branch. btnPrint_Click binds the
                    ' result by the exact name jewelery_details.
                    sql = "SELECT item_code, product_no, certification_no, total_weight, gold_weight, gold_type, gold_cost, no_of_pearls, pearls_weight, pearls_cost, chain, carat, chew, working_charge, baladyia, lab, diamond_cost, other, grn_doc_ref, grn_doc_tran_id, 
                  tag_price, total_cost, sales_price, diamond_weight, price_of_gold_loss, gold_loss, stone_weight, stone_cost, stone_fix, StRing, mstamp, laser, dcert, rod, cp, pack, tcostwexpenses, remark, narration, production_date, cust_code, 
                  sales_invoice, sold_amount, silver_weight, silver_cost, sold_out, loss_perc, cost_before_loss_perc, diamond_unit_id, stone_unit_id, pearls_unit_id
FROM     sc_jewelery_specifications where convert(varchar(50),product_no) in (select barcode from SO_SO_DETAIL where doc_ref in (" & doc_refs & ") ) ;"
                    command = New SqlCommand(sql, cn)
                    command.CommandType = CommandType.Text
                    da = New SqlDataAdapter(command)
                    da.Fill(ds, "jewelery_details")

                    ' Reuses the still-open connection, so this call must come before the
                    ' connection is closed below.
                    Load_Multi_Payment(cn, ds)
                Case LanriDex.LanriDex.BusinessType.Optical
                    ' Optical projects linked to the listed documents through inv_REF. The right
                    ' and left lens item names come from two left-joined copies of SC_MAST, so a
                    ' missing lens item gives a null name while the project row is kept.
                    sql = "SELECT     g_projects.doc_ref, g_projects.branch_code, g_projects.doc_date, g_projects.cust_code, g_projects.process, g_projects.lens_group, g_projects.exepdite,                        g_projects.lens_type_l, g_projects.lens_type_r, g_projects.color, g_projects.perc, g_projects.spher_l, g_projects.spher_r, g_projects.cyl_l, g_projects.cyl_r,                        g_projects.axis_l, g_projects.axis_r, g_projects.add_l, g_projects.add_r, g_projects.dia_l, g_projects.dia_r, g_projects.far_pd_l, g_projects.far_pd_r,                        g_projects.near_pd_l, g_projects.near_pd_r, g_projects.prism_in_l, g_projects.prism_in_r, g_projects.prism_up_l, g_projects.prism_up_r, g_projects.decnt_l,                        g_projects.decnt_r, g_projects.status, g_lens_treatment.lens_treatment, g_lens_add.addons, cust_master.NAME, SC_MAST.NAME AS item_right_name,                        SC_MAST_1.NAME AS item_left_name, g_projects.inv_branch_code, g_projects.inv_ref, g_projects.other_ref, g_projects.pat_name, g_projects.trn,                        g_projects.stampdatetime FROM         g_projects INNER JOIN                       cust_master ON g_projects.cust_code = cust_master.CODE LEFT OUTER JOIN                       SC_MAST ON g_projects.lens_type_r_item_code = SC_MAST.code LEFT OUTER JOIN                       SC_MAST AS SC_MAST_1 ON g_projects.lens_type_l_item_code = SC_MAST_1.code LEFT OUTER JOIN                       g_lens_treatment ON g_projects.doc_ref = g_lens_treatment.doc_ref AND g_projects.branch_code = g_lens_treatment.branch_code LEFT OUTER JOIN                       g_lens_add ON g_projects.doc_ref = g_lens_add.doc_ref AND g_projects.branch_code = g_lens_add.branch_code  "
                    sql = sql & "WHERE  (g_projects.inv_REF In (" & doc_refs & "))  ;"
                    command = New SqlCommand(sql, cn)
                    command.CommandType = CommandType.Text
                    da = New SqlDataAdapter(command)
                    da.Fill(ds, "optical")
                Case LanriDex.LanriDex.BusinessType.Restaurant

            End Select

            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            command.Dispose()
            Return ds
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Adds a "multi_payment" table to dst using keys of the form doc_ref-branch_code; document Q10
    ''' in branch 01 becomes 'Q10-01'. Because the same concatenation is compared in SQL, a payment
    ''' is picked only when both its document ref and its branch match. Errors are shown, not
    ''' rethrown, so dst can end up without the table.
    ''' </summary>
    Sub Load_Multi_Payment(ByVal cn As SqlConnection, ByVal dst As DataSet)
        Dim command As SqlCommand
        Dim da As SqlDataAdapter
        Try

            Dim doc_refs As String
            Dim v_doc_ref As String
            For Each r As DataRow In dst.Tables(0).Rows
                v_doc_ref = r("doc_ref") & "-" & r("branch_code")
                If IsNothing(doc_refs) Then
                    doc_refs = "'" & Replace(v_doc_ref, "'", "''") & "'"
                Else
                    doc_refs = doc_refs & ",'" & Replace(v_doc_ref, "'", "''") & "'"
                End If
            Next
            ' No rows gives '', so the IN clause stays valid and matches nothing built from real
            ' refs.
            If IsNothing(doc_refs) Then
                doc_refs = "''"
            End If
            Dim sql As String
            sql = "SELECT  cl_sales_invoice_payment.id, cl_sales_invoice_payment.doc_ref, cl_sales_invoice_payment.branch_code, 
                  cl_sales_invoice_payment.amount, cl_sales_invoice_payment.payment_code, cl_sales_invoice_payment.payment_class, cl_sales_invoice_payment.payment_acc_ref, cl_sales_invoice_payment.cheque_ref, 
                  cl_sales_invoice_payment.cheque_date, cl_sales_invoice_payment.bank_name, cl_sales_invoice_payment.tran_type, cl_sales_invoice_payment.user_code, cl_sales_invoice_payment.pos_id, 
                  cl_sales_invoice_payment.stampdatetime, acc_master.acc_name, UserMast.User_Name
FROM     cl_sales_invoice_payment INNER JOIN
                  UserMast ON cl_sales_invoice_payment.user_code = UserMast.User_Id LEFT OUTER JOIN
                  acc_master ON cl_sales_invoice_payment.payment_acc_ref = acc_master.acc_ref  "
            ' Compares the SQL-side concatenation of doc_ref and branch_code with the keys built
            ' above.
            sql = sql & " where  (cl_sales_invoice_payment.doc_ref + '-' +  cl_sales_invoice_payment.branch_code)   in (" & doc_refs & ")  ;"
            command = New SqlCommand(sql, cn)
            command.CommandType = CommandType.Text
            da = New SqlDataAdapter(command)
            da.Fill(dst, "multi_payment")
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses the jewellery quotation layout: Arabic when default_language_master_id is not 1,
    ''' English otherwise. A .rpt file under Report_Path takes precedence over the compiled-in
    ''' report class. For any other business type the empty ReportDocument created on the first line
    ''' is returned.
    ''' </summary>
    Public Function Get_RPT() As ReportDocument
        Dim doc As New ReportDocument
        Dim RptFile As String
        Select Case Business_type
            Case LanriDex.LanriDex.BusinessType.Jewellery
                If default_language_master_id <> 1 Then
                    RptFile = mycon.con.Report_Path & "\SalesQuotation_Report_ar_jewellery.rpt"
                    If Not File.Exists(RptFile) Then
                        doc = New SalesQuotation_Report_ar_jewellery
                    Else
                        doc.Load(RptFile, CrystalDecisions.[Shared].OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    RptFile = mycon.con.Report_Path & "\SalesQuotation_Report_en_jewellery.rpt"
                    If Not File.Exists(RptFile) Then
                        doc = New SalesQuotation_Report_en_jewellery
                    Else
                        doc.Load(RptFile, CrystalDecisions.[Shared].OpenReportMethod.OpenReportByDefault)
                    End If

                End If

        End Select

        Return doc
    End Function
    ''' <summary>
    ''' When True, btnPrint_Click sends the report straight to the A4 printer and never shows the
    ''' viewer.
    ''' </summary>
    Public Property AutoPrint As Boolean = False

    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try

            ' get_dataset sees this button as sender, so the date filters typed by the user are
            ' kept.
            Dim ds As DataSet = get_dataset(sender)
            ' Only the DefaultView is sorted; the loop below still visits the Rows collection in
            ' query order.
            ds.Tables(0).DefaultView.Sort = "doc_date,doc_ref"
            For Each r As DataRow In ds.Tables("Sales_Invoice_report").Rows
                ' Each row goes to SetQR together with the company name and VAT reference.
                ' arabicnum receives BASE_AMT in words, with a null amount treated as 0.
                LanriDex.SolviLorQR.SetQR(r, LanriDex.SolviLorQR.Bill_Type.BackOffice, Old_Program.frmfirst.lbl_companyname.Text, Company_Vat_Ref)
                r("arabicnum") = NumericToLiteral.Convert(mycon.IsNull(r("base_amt"), 0), False, "", "")
            Next
            ' Commits the edits to qr and arabicnum so every row is Unchanged before binding.
            ds.AcceptChanges()
            Dim w As New frmReports_Viewer
            Dim doc As ReportDocument
            doc = Get_RPT()

            ' Binds the whole DataSet to the main report and to every subreport; the block below
            ' then rebinds specific tables by name.
            doc.SetDataSource(ds)
            For i As Integer = 0 To doc.Subreports.Count - 1
                doc.Subreports(i).SetDataSource(ds)
            Next
            ' Any exception here, such as a layout without a payment table, ends the block
            ' silently. Later rebindings in the block are skipped, but printing continues.
            Try
                For i As Integer = 0 To doc.Subreports.Count - 1
                    If doc.Subreports(i).Name = "payment" Then
                        doc.Subreports(i).Database.Tables("payment").SetDataSource(ds.Tables("payment"))
                    End If
                    If doc.Subreports(i).Name = "multi_payment" Then
                        doc.Subreports(i).Database.Tables("multi_payment").SetDataSource(ds.Tables("multi_payment"))
                    End If
                Next
                doc.Database.Tables("payment").SetDataSource(ds.Tables("payment"))
            Catch ex As Exception
            End Try

            Select Case Business_type

                ' A jewellery layout must contain a jewelery_details table; if it does not, the
                ' error goes to the outer handler and nothing is shown.
                Case LanriDex.LanriDex.BusinessType.Jewellery
                    doc.Database.Tables("jewelery_details").SetDataSource(ds.Tables("jewelery_details"))
                Case LanriDex.LanriDex.BusinessType.Restaurant
                    doc.Database.Tables("multi_payment").SetDataSource(ds.Tables("multi_payment"))
            End Select


            ' The heading parameter follows the same language test as Get_RPT: the Arabic heading
            ' when the language id is not 1, and "Sales Quotation" otherwise.
            If default_language_master_id <> 1 Then
                doc.SetParameterValue("header", "عرض سعر")
            Else

                doc.SetParameterValue("header", "Sales Quotation")
            End If
            ' The layout is expected to declare the header, curr, username and user parameters;
            ' username falls back to an empty string when user_name is Nothing.
            doc.SetParameterValue("curr", Default_Currency_Decimal)
            If Not IsNothing(user_name) Then
                doc.SetParameterValue("username", user_name)
            Else
                doc.SetParameterValue("username", "")
            End If
            doc.SetParameterValue("user", usr_id & " - " & user_name)

            ' In export mode the report is rendered to a PDF stream and passed to ReadFully, the
            ' unused viewer is disposed, and the method returns without showing anything.
            If ExportMode Then
                ReadFully(doc.ExportToStream(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat))
                w.Dispose()
                Return
            End If
            w.CrystalReportViewer1.ReportSource = doc
            If AutoPrint Then
                ' The printer name is read again from the first Posmaster row, not from the
                ' Printer_Name property.
                Dim name As Object = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("a4_printer_name"), "")

                Dim printerSettings As New System.Drawing.Printing.PrinterSettings()
                printerSettings.Copies = 1
                ' The PageSettings is built around the same PrinterSettings object, so setting
                ' PrinterName through it also sets the printer for the printerSettings passed to
                ' PrintToPrinter.
                Dim pageSettings As New System.Drawing.Printing.PageSettings(printerSettings)
                pageSettings.PrinterSettings.PrinterName = name
                ' Finally disposes the viewer and closes the report even when printing throws; the
                ' exception then reaches the outer handler.
                Try
                    doc.PrintToPrinter(printerSettings, pageSettings, False)
                Finally
                    w.Dispose()
                    doc.Close()
                    doc.Dispose()
                End Try
            Else

                ' Shown modeless; the viewer keeps the report document as its source while it
                ' stays open.
                w.Show()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both document ref boxes. The chosen value goes to Me.ActiveControl, which is
    ''' expected to be the box that was double-clicked. doc_type has its quotes doubled before it is
    ''' placed in the lookup SQL.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Dim frmc As New FrmHelp

        frmc.PosHelp("Select distinct doc_ref,cust_name from SO_SO_HEADER WHERE DOC_TYPE='" & Replace(doc_type, "'", "''") & "'", FrmHelp.Tables.so_so_header, "doc_type", doc_type, 1, {"doc_ref", "cust_name"})

        If frmc.ShowDialog() = DialogResult.OK Then
            ' Cells(0) holds doc_ref, the first column requested in the lookup.
            Me.ActiveControl.Text = frmc.DataGridRow.Cells(0).Value

        Else
            frmc.Close()
        End If
    End Sub

    Private Sub txtCust_CodeFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.TextChanged

    End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim frmhelps As New Cus_List_Help
        If frmhelps.ShowDialog() = DialogResult.OK Then

            Me.txtCust_CodeFrom.Text = frmhelps.Selected_Customer.Cells("code").Value
            Me.txtDESCFrom.Text = frmhelps.Selected_Customer.Cells("Name").Value
        End If
    End Sub

    Private Sub txt_item_code_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_item_code.DoubleClick
        Dim itms As New Items_HelpBarcode(True, Nothing, False)
        itms.Find_Item_Master = True

        itms.Default_Price_List_code = Default_Price_List_code
        itms.BringToFront()
        itms.TXTFIND.Focus()
        If itms.ShowDialog = Windows.Forms.DialogResult.OK Then

            txt_item_code.Text = itms.DataGridView1.CurrentRow.Cells("code").Value
            txt_item_name.Text = itms.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub

    ''' <summary>
    ''' Both summary buttons share this handler and always produce the HTML collection summary.
    ''' </summary>
    Public Sub btn_summary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_summary.Click, btn_collection_summary.Click
        Dim ds As DataSet = get_collection_summary(sender)

        Print_Collection_summary_HTML_Report(ds)

    End Sub

    ''' <summary>
    ''' Renders one table row per quotation plus a totals row and opens it in the HTML preview form.
    ''' The payment columns are summed from the "payment" table by pay mode.
    ''' </summary>
    Sub Print_Collection_summary_HTML_Report(ByVal e As DataSet)
        Dim Branch_Name As String = e.Tables("COMPANY_MASTER").Rows(0)("NAME")
        Dim date_from As String = MaskedTextBox1.Text
        Dim date_to As String = MaskedTextBox2.Text
        Dim HDR_TEXT As String = "Sales Invoice Summary"
        Dim html As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}


      
            
            table {
             font-family: 'tahoma', cursive, sans-serif;

                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 4px;
                margin:4px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }
 h1,h4{
                padding: 1px;
                margin:1px;
            }

        </style>

            </head>
            <body>
        <div id='header'>


                    <h1>" & Branch_Name & "</h1>
                    <h1>" & HDR_TEXT & "</h1>
                   <div> <h4> From Date " & date_from & "</h4>
                    <h4> To Date " & date_to & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        html = html & " <table id='orders' > 
            <tr>
                    <th>Doc Ref.</th>
                    <th>Doc Date</th>
                    <th>Customer Code/Name</th>
                    <th>Doc Type</th>
                    <th class='amount'>Total Before Vat</th>
                    <th class='amount'>Discount</th>
                    <th class='amount'>Vat Amt</th>
                    <th class='amount'>Net Amt</th>
                    <th class='amount'>Total Paid</th>
                    <th class='amount'>Cash</th>
                    <th class='amount'>Cheques</th>
                    <th class='amount'>Transfere</th>
                    <th class='amount'>Credit Card</th>
                    <th class='amount'>Insurance</th>
                    <th class='amount'>Balance</th>
                        </tr>"
        Dim hdr_disc_amt As Double
        Dim vat_amt As Double
        Dim base_amt As Double
        Dim doc_ref As String
        Dim total_paid As Double
        Dim balance As Double
        Dim cash As Double
        Dim cheques As Double
        Dim transfers As Double
        Dim credit_cards As Double
        Dim insurance As Double
        Dim total_before_vat As Double = 0
        Dim total_disc As Double = 0
        Dim total_vat As Double = 0
        Dim total_base_amt As Double = 0
        Dim net_amt As Double
        Dim GrandTotal_cash As Double
        Dim GrandTotal_cheques As Double
        Dim GrandTotal_transfers As Double
        Dim GrandTotal_credit_cards As Double
        Dim GrandTotal_insurance As Double
        Dim GrandTotal_balance As Double

        ' A distinct projection over header-level columns collapses the detail lines to one row
        ' per document; a quotation with three lines becomes one row. It is sorted by date, then
        ' ref, and ToTable() takes the rows in that sorted order.
        Dim dt As DataTable = e.Tables(0).DefaultView.ToTable(True, "doc_ref", "HDR_DISC_AMT", "vat_amt", "BASE_AMT", "DOC_TYPE", "total_paid", "doc_date", "cust_code", "CUST_NAME")
        dt.DefaultView.Sort = "doc_date,doc_ref"
        Dim r_count As Integer
        For Each r As DataRow In dt.DefaultView.ToTable().Rows
            r_count += 1
            doc_ref = r("doc_ref")
            hdr_disc_amt = mycon.IsNull(r("HDR_DISC_AMT"), 0)
            vat_amt = mycon.IsNull(r("vat_amt"), 0)
            base_amt = mycon.IsNull(r("BASE_AMT"), 0)
            ' Compute returns DBNull when no payment row matches, and IsNull turns that into 0.
            ' Only the exact pay_mode texts Cash, Cheques, Transfer, Credit Card and Insurance are
            ' counted; other modes are left out of every column.
            cash = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cash' and collect_from_doc_ref='" & doc_ref & "'"), 0)

            cheques = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cheques'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            transfers = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Transfer'  and collect_from_doc_ref='" & doc_ref & "'"), 0)

            credit_cards = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Credit Card'  and collect_from_doc_ref='" & doc_ref & "'"), 0)


            insurance = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Insurance'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            html = html & "<tr id='row" & r_count & "'>"
            html = html & "<td>" & r("doc_ref") & "</td> "
            html = html & "<td>" & r("doc_date") & "</td> "
            html = html & "<td>" & r("cust_code") & "/" & r("CUST_NAME") & "</td> "
            html = html & "<td>" & r("DOC_TYPE") & "</td> "


            ' Before-VAT figure is base minus VAT plus header discount: base 1150, VAT 150 and
            ' discount 50 give 1050.
            html = html & "<td class='amount'>" & Currency(base_amt - vat_amt + hdr_disc_amt, False) & "</td> "
            html = html & "<td class='amount'>" & Currency(hdr_disc_amt, False) & "</td> "
            html = html & "<td class='amount'>" & Currency(vat_amt, False) & "</td> "
            html = html & "<td class='amount'>" & Currency(base_amt, False) & "</td> "
            ' Total Paid adds cash, cheques, transfers, insurance and credit card. For example, base
            ' 1150, cash 500 and cheques 200 give paid 700 and balance 450.
            total_paid = cash + cheques + transfers + insurance + credit_cards
            ' Computed from the summed payment rows; the total_paid column returned by the query
            ' is not used here.
            balance = base_amt - total_paid
            html = html & "<td class='amount'>" & Currency(total_paid, False) & "</td> "
            html = html & "<td class='amount'>" & Currency(cash, False) & "</td> "
            html = html & "<td class='amount'>" & Currency(cheques, False) & "</td> "
            html = html & "<td class='amount'>" & Currency(transfers, False) & "</td> "
            html = html & "<td class='amount'>" & Currency(credit_cards, False) & "</td> "
            html = html & "<td class='amount'>" & Currency(insurance, False) & "</td> "
            ' Each row and its balance cell carry ids from the same counter, for example row3 and
            ' balance3.
            html = html & "<td id='balance" & r_count & "' class='amount'>" & Currency(balance, False) & "</td> "

            html &= "</tr>"
            total_before_vat += base_amt - vat_amt + hdr_disc_amt
            total_disc += hdr_disc_amt
            total_vat += vat_amt
            total_base_amt += base_amt
            ' net_amt accumulates the paid amounts and is printed under the Total Paid heading.
            net_amt += total_paid
            GrandTotal_cash += cash
            GrandTotal_cheques += cheques
            GrandTotal_transfers += transfers

            GrandTotal_credit_cards += credit_cards
            GrandTotal_insurance += insurance

            GrandTotal_balance += balance
        Next
        html &= "<tr>"
        html &= "<td>Total</td> "
        html &= "<td></td> "
        html &= "<td></td> "
        html &= "<td></td> "

        html = html & "<td class='amount'>" & Currency(total_before_vat, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(total_disc, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(total_vat, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(total_base_amt, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(net_amt, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(GrandTotal_cash, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(GrandTotal_cheques, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(GrandTotal_transfers, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(GrandTotal_credit_cards, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(GrandTotal_insurance, False) & "</td> "
        html = html & "<td class='amount'>" & Currency(GrandTotal_balance, False) & "</td> "

        html &= "</tr>"

        html = html & " </table> "
        html = html & "
            </body>
        </html>"
        ' The preview form's action button is made visible and labelled "Hide Zero Balance" before
        ' the page is loaded.
        Dim k As New frm_html_preview
        k.btn_action.Visible = True
        k.btn_action.Text = "Hide Zero Balance"
        k.WebBrowser1.DocumentText = html
        ' Document can still be Nothing right after DocumentText is assigned, because WebBrowser
        ' loads the page asynchronously, so the resize is guarded.
        If k.WebBrowser1.Document IsNot Nothing Then k.WebBrowser1.Document.Window.Size = New Size(80, 80)

        k.Show()

    End Sub
    ''' <summary>
    ''' Builds an HTML listing grouped by customer, then by document. Each document's ref and date
    ''' cell spans all of its lines, and discount, VAT and total are summed across every line.
    ''' </summary>
    Sub Print_HTML_Report(ByVal e As DataSet)
        Dim Branch_Name As String = e.Tables("COMPANY_MASTER").Rows(0)("NAME")
        Dim date_from As String = MaskedTextBox1.Text
        Dim date_to As String = MaskedTextBox2.Text

        Dim HDR_TEXT As String = "Item Sales Document Summary"

        Dim html As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}


      
            
            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }


        </style>

            </head>
            <body>
        <div id='header'>


                    <h1>" & Branch_Name & "</h1>
                    <h1>" & HDR_TEXT & "</h1>
                   <div> <h4> From Date " & date_from & "</h4>
                    <h4> To Date " & date_to & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        html = html & " <table id='orders' > 
            <tr>
                <th>Document Header</th>
                <th>Description</th>
                <th>Qty</th>
                <th class='amount'>Price</th>
                <th class='amount'>Discount</th>
                <th class='amount'>Vat Amt</th>
                <th class='amount'>Total</th>
                        </tr>"
        Dim vat_amt As Decimal
        Dim disc_amt As Decimal
        Dim for_tot_amt As Decimal

        ' The customer groups come from a distinct projection of code and name, taken before any
        ' RowFilter is set by this method.
        For Each rc As DataRow In e.Tables(0).DefaultView.ToTable(True, "CUST_CODE", "CUST_NAME").Rows
            Dim cust_id As String = rc("CUST_CODE")
            html = vbNewLine & html & " <td class='cust_group' colspan = '7' >" & cust_id & "  " & rc("CUST_NAME") & "</td>"


            ' The document list is copied out with ToTable before the inner loop replaces this
            ' filter, so iteration continues over the customer's documents.
            e.Tables(0).DefaultView.RowFilter = "cust_code='" & cust_id & "'"
            For Each r As DataRow In e.Tables(0).DefaultView.ToTable(True, "doc_ref", "DOC_DATE").Rows


                ' Replaces the customer filter with a single-document filter. After the method
                ' ends, the view is left filtered to the last document.
                e.Tables(0).DefaultView.RowFilter = "doc_ref='" & r("doc_ref") & "'"
                Dim counter As Integer = 0
                Dim doc_ref As String = r("doc_ref")
                ' The line count becomes the rowspan: a document with 3 lines gets rowspan 3, so
                ' its header cell covers all three rows.
                Dim count As Integer = e.Tables(0).DefaultView.ToTable().Select("doc_ref='" & doc_ref & "'").Length
                For Each rd As DataRow In e.Tables(0).DefaultView.ToTable().Rows
                    ' Only the first line of each document opens the spanning ref/date cell.
                    If counter = 0 Then
                        html &= "<tr><td rowspan = '" & count & "'><p>" & r("doc_ref") & " </p><p>" & r("DOC_DATE") & "</p>"

                    Else

                    End If
                    ' Totals run across all customers and documents, not per group.
                    vat_amt += rd("vat_amt")
                    disc_amt += rd("DTL_DISC_AMT")
                    for_tot_amt += rd("FOR_TOT_AMT")
                    html &= "</td><td>" & rd("ITEM_DESCR") & "</td><td>" & rd("ITEM_QTY") & "</td><td class='amount'>" & rd("ITEM_PRICE_FOR") & "</td><td class='amount'>" & rd("DTL_DISC_AMT") & "</td><td class='amount'>" & rd("vat_amt") & "</td><td class='amount'>" & rd("FOR_TOT_AMT") & "</td></tr> "
                    counter += 1
                Next


            Next


        Next
        ' The totals row leaves the Description, Qty and Price columns empty and prints only the
        ' discount, VAT and line-total sums.
        html &= "<tr>
                          <th>Total</th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th class='amount'>" & disc_amt & "</th>
                          <th class='amount'>" & vat_amt & "</th>
                          <th class='amount'>" & for_tot_amt & "</th>
                      </tr>"
        html &= " </table>    "
        html = html & "
            </body>
        </html>"
        Dim k As New frm_html_preview
        k.WebBrowser1.DocumentText = html
        k.Show()

    End Sub

End Class
