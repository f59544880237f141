' Lets the user filter debit note documents by document reference range, date range, customer,
' item, branch and status, then print them as a Crystal report of line-level rows or as HTML
' summaries. The load handler sets default filters and the printer. btnPrint_Click asks Get_RPT
' for a layout and reads the layout's table names to choose its data source: getNewDataset through
' the data service, or get_dataset, which runs Get_Sql and then further queries keyed on the list
' of found document references. The rows are then enriched, bound to the report and its
' subreports, given parameters, and exported, printed or shown in a viewer. The summary buttons go
' through get_collection_summary and Print_Collection_summary_HTML_Report, and every path reads
' the same filter controls, doc_type and Code globals.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports BusinessType = LanriDex.LanriDex.BusinessType

''' <summary>
''' Debit Note reports dialog.
''' </summary>
Public Class frm_debitNote_reports
    Inherits MyFrmStyle

    Public doc_type As String = "DN"

    ''' <summary>
    ''' Filled at load from the a4_printer_name column of the first Posmaster row (empty string when
    ''' null) and handed to Code.SetDefaultPrinter.
    ''' </summary>
    Public Property Printer_Name As String

    ''' <summary>
    ''' Both date masks start at today, so by default the report covers only documents dated today,
    ''' and the branch combo is filled by Code.load_branches. The layout combo starts at index 0,
    ''' which in Get_RPT falls to the Case Else layouts.
    ''' </summary>
    Private Sub frmSalesInvoice_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MaskedTextBox1.Text = Format(DateAndTime.Now.Date, Code.GlobalDatedFromat)
        MaskedTextBox2.Text = Format(DateAndTime.Now.Date, Code.GlobalDatedFromat)

        Code.load_branches(Me.cmb_branch, True)

        ComboBox1.SelectedIndex = 0

        ' Rows(0) requires Posmaster to hold at least one row; a null printer name becomes an
        ' empty string before it is set as default.
        Printer_Name = IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("a4_printer_name"), "")
        Code.SetDefaultPrinter(Printer_Name)
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Function Get_Sql() As String

        Dim sql As String

        ' Converts empty-string parameters to NULL before the SELECT runs; without this an empty
        ' text box would match only rows whose column equals an empty string.
        sql = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;if @custfrom='' set @custfrom=null;if @custto='' set @custto=null;if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;"

        ' Returns one row per detail line joined to its header, customer and user, with left joins
        ' to payment account, document terms, cargo and freight data, batches and the sales rep. A
        ' detail line with several batch transactions appears once per batch. total_paid sums
        ' receipt voucher amounts collected against the document. Format carries the currency
        ' decimals as an int. qr and arabicnum start empty and are filled per row in
        ' btnPrint_Click.
        sql += " SELECT so_in_detail.taxHeaderID,so_in_detail.taxList,so_in_detail.taxPercentage,so_in_detail.taxValues,so_in_detail.vatCategory,SO_IN_DETAIL.from_doc_ref, SO_IN_HEADER.address_code,   SO_IN_DETAIL.LINE_TYPE, SO_IN_HEADER.branch_code,  SO_IN_HEADER.stampdatetime, SO_IN_HEADER.vated_amt, '' AS qr, ISNULL ((SELECT        SUM(amount) AS Expr1   FROM            acc_receipt_voucher_details   WHERE        (collect_from_doc_ref = SO_IN_HEADER.DOC_REF)), 0) AS total_paid,   (SELECT        descr  FROM            SC_BAR_CODE  WHERE        (Bar_code = SO_IN_DETAIL.barcode)) AS barcode_caption, CONVERT(int, " & Code.Default_Currency_Decimal & ") AS Format,  (SELECT        ar_descr  FROM            SC_MAST   WHERE        (code = SO_IN_DETAIL.ITEM_CODE)) AS ITEM_DESCR_AR, N'' AS arabicnum, SO_IN_HEADER.status, SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.ITEM_UNIT, SO_IN_DETAIL.ITEM_FACTOR,  SO_IN_DETAIL.DISC_AMT AS DTL_DISC_AMT, SO_IN_DETAIL.FOR_TOT_AMT, SO_IN_DETAIL.ITEM_PRICE_FOR, SO_IN_HEADER.DOC_REF, SO_IN_HEADER.DOC_DATE, SO_IN_HEADER.CUST_CODE,   cust_master.TEL, cust_master.MOBILE, SO_IN_HEADER.TRAN_AMT, SO_IN_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_IN_DETAIL.ITEM_QTY, SO_IN_DETAIL.ITEM_DESCR,    cust_master.NAME as CUST_NAME, SO_IN_HEADER.ADDRESS, SO_IN_HEADER.DOC_TYPE, SO_IN_HEADER.cust_ref, SO_IN_HEADER.LPO_NO, SO_IN_DETAIL.serv, SO_IN_HEADER.ANAL1,   cust_master.fax AS cust_fax, SO_IN_HEADER.Sales_man, SO_IN_HEADER.vat_amt, SO_IN_HEADER.BASE_AMT, SO_IN_DETAIL.vat_amt AS tran_vat_amt,  SO_IN_HEADER.sales_man_name AS [sales_man Name], cust_master.vat_ref, SO_IN_DETAIL.ITEM_PRICE, SO_IN_HEADER.customer_balance AS balance, Sales_Repr.Mobile AS sales_man_mobile,   SO_IN_DETAIL.barcode AS Bar_code, ISNULL(SO_IN_DETAIL.comment, '') AS comment, sc_batch_item_master.batch_ref, sc_batch_item_master.expire_date,(SELECT  TOP (1) CUR_PRICE  FROM            SO_sALES_DETAIL  WHERE        (Price_Code = 'RTL') AND (barcode = SO_IN_DETAIL.barcode)) AS other_price, SO_IN_DETAIL.stampdatetime AS Expr1, ISNULL(SO_IN_DETAIL.package_trn, 0) AS package_trn,   so_in_header_cargo.freight_code, so_in_header_cargo.from_cust_code, so_in_header_cargo.from_cust_mobile, so_in_header_cargo.from_cust_address, so_in_header_cargo.from_country,   so_in_header_cargo.to_cust_code, so_in_header_cargo.to_cust_mobile, so_in_header_cargo.to_cust_address, so_in_header_cargo.to_country, cust_master_1.NAME AS to_cust_name,   sys_freight_master.name AS freight_name, sys_freight_master.address AS freight_address, sys_freight_master.tel1 AS freight_tel1, sys_freight_master.tel2 AS freight_tel2,   sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, SO_IN_DETAIL.total_line_discount, SO_IN_DETAIL.total_cost, SO_IN_DETAIL.vat_mode, SO_IN_DETAIL.total,   SO_IN_DETAIL.local_price, cust_master.EMAIL AS cust_mail, SO_IN_HEADER.lpo_ref, acc_master.acc_name AS payment_acc_name, ISNULL(SO_IN_HEADER.payment_acc_ref, N'0')   AS payment_acc_ref, UserMast.User_Name, UserMast.User_Id,(select doc_date from so_in_header so_in_header_2 where so_in_header_2.doc_ref=SO_IN_HEADER.lpo_ref) fromDocDate FROM            UserMast INNER JOIN   SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN   cust_master INNER JOIN   SO_IN_HEADER AS SO_IN_HEADER ON cust_master.CODE = SO_IN_HEADER.CUST_CODE ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF ON    UserMast.User_Id = SO_IN_HEADER.USR LEFT OUTER JOIN   acc_master ON SO_IN_HEADER.payment_acc_ref = acc_master.acc_ref LEFT OUTER JOIN   sc_doc_terms ON SO_IN_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_IN_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND    SO_IN_HEADER.branch_code = sc_doc_terms.branch_code LEFT OUTER JOIN   cust_master AS cust_master_1 RIGHT OUTER JOIN  sys_freight_master RIGHT OUTER JOIN   so_in_header_cargo ON sys_freight_master.freight_code = so_in_header_cargo.freight_code ON cust_master_1.CODE = so_in_header_cargo.to_cust_code ON   SO_IN_HEADER.DOC_REF = so_in_header_cargo.doc_ref LEFT OUTER JOIN    sc_batch_item_trans LEFT OUTER JOIN   sc_batch_item_master ON sc_batch_item_trans.batch_ref = sc_batch_item_master.batch_ref AND sc_batch_item_trans.item_code = sc_batch_item_master.item_code ON   SO_IN_DETAIL.DOC_REF = sc_batch_item_trans.doc_ref AND SO_IN_DETAIL.TRN = sc_batch_item_trans.tranid LEFT OUTER JOIN   Sales_Repr ON SO_IN_HEADER.Sales_man = Sales_Repr.Code  "

        ' Dates go to the server as mask text and are turned into datetime by CONVERT, so the mask
        ' format must be one SQL Server can parse. The customer and item filters are equality
        ' tests on the "from" values only.
        sql += " WHERE        (SO_IN_HEADER.DOC_TYPE = @doc_type) And (SO_IN_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_IN_HEADER.DOC_REF) And ISNULL(@codet, SO_IN_HEADER.DOC_REF)) And                           (SO_IN_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_IN_HEADER.DOC_DATE) And ISNULL(CONVERT(datetime, @datet), SO_IN_HEADER.DOC_DATE)) And   (SO_IN_HEADER.CUST_CODE = ISNULL(@custfrom, SO_IN_HEADER.CUST_CODE)) And (SO_IN_DETAIL.ITEM_CODE = ISNULL(@itemf,SO_IN_DETAIL.ITEM_CODE))    "


        ' The status value is placed as text straight after IN, so it must already be a complete
        ' parenthesised list; get_collection_summary strips the brackets and quotes from the same
        ' value.
        sql += " And  (SO_IN_HEADER.status In " & Usr_document_status1.Value & ")"

        sql += " And (SO_IN_HEADER.doc_type =@doc_type )"

        ' The branch condition is added only when a branch is selected, but get_dataset always
        ' declares @branch_code, so the parameter exists whether or not the text uses it.
        If Me.cmb_branch.SelectedValue <> "" Then
            sql += " And  SO_IN_HEADER.branch_code=@branch_code "
        End If

        ' Rows come out in the order their detail lines were stamped, which is the order the
        ' report receives them.
        sql += " order by SO_IN_DETAIL.stampdatetime "
        Return sql
    End Function
    ''' <summary>
    ''' Runs the stored procedure frmSalesInvoice_Report_summary with the same filter values as
    ''' get_dataset plus a plain status list. It returns a dataset whose tables are
    ''' Sales_Invoice_report (first), COMPANY_MASTER and payment, the last filled from two sources.
    ''' On any exception it shows the message and returns Nothing, which btn_summary_Click checks
    ''' before rendering.
    ''' </summary>
    Public Function get_collection_summary(ByVal sender As Object) As DataSet
        Dim cn As SqlConnection = Nothing
        Try

            cn = Code.GetConnection(60)
            Dim sql As String
            Dim cmd As SqlCommand
            Dim reviewAdapter As SqlDataAdapter

            sql = "frmSalesInvoice_Report_summary"
            cmd = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)

            cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            cmd.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            cmd.Parameters.AddWithValue("@itemf", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@itemt", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@branch_code", IsNull(Me.cmb_branch.SelectedValue, ""))

            ' Strips brackets and quotes from the status list the control returns. Example:
            ' "('P','A')" becomes "P,A", so the procedure receives a plain comma-separated list
            ' instead of SQL list syntax.
            Dim doc_status As String
            doc_status = Me.Usr_document_status1.Value.Replace("(", "")
            doc_status = doc_status.Replace(")", "")
            doc_status = doc_status.Replace("'", "")
            cmd.Parameters.AddWithValue("@doc_status", doc_status)

            reviewAdapter = New SqlDataAdapter()
            reviewAdapter.SelectCommand = cmd
            Dim dst As Data.DataSet
            dst = New Data.DataSet()
            'fill 
            reviewAdapter.Fill(dst, "Sales_Invoice_report")


            cmd = New SqlCommand("Select * from company_master", cn)
            cmd.CommandType = CommandType.Text
            reviewAdapter = New SqlDataAdapter(cmd)
            reviewAdapter.Fill(dst, "COMPANY_MASTER")
            ' Collects every reference in the first table as a quoted, comma-separated list with
            ' embedded quotes doubled. Detail rows repeat a reference, so the list can hold
            ' duplicates, which IN ignores. Example: rows DN1, DN1 and DN2 give 'DN1','DN1','DN2'.
            Dim freferncelist As String

            For Each r As DataRow In dst.Tables(0).Rows

                ' The first reference has no leading comma; each later one is appended after one.
                If IsNothing(freferncelist) Then
                    freferncelist = "'" & r("doc_ref").ToString().Replace("'", "''") & "'"
                Else
                    freferncelist += ",'" & r("doc_ref").ToString().Replace("'", "''") & "'"

                End If
            Next

            ' With no rows the list would stay Nothing and produce "in ()", which is a syntax
            ' error; "''" keeps the IN clause valid and matches nothing real.
            If IsNothing(freferncelist) Then
                freferncelist = "''"
            End If

            ' Receipt voucher lines collected against the listed documents, taking only headers
            ' whose STATUS is 'P'. The column names (collect_from_doc_ref, pay_mode, amount) are
            ' the ones the HTML summary filters and sums on.
            sql = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                                     acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
            where acc_receipt_voucher_header.STATUS='P' and acc_receipt_voucher_details.collect_from_doc_ref in (" & freferncelist & ")  ;"

            cmd = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text


            reviewAdapter = New SqlDataAdapter(cmd)
            reviewAdapter.Fill(dst, "payment")


            ' Direct invoice payments are aliased to the same column names as the voucher query
            ' (doc_ref as collect_from_doc_ref, payment_class as pay_mode) and filled into the
            ' same "payment" table, so the summary sums both sources in a single Compute. Bank and
            ' reference fields are blank here.
            sql = "select doc_date,doc_ref as collect_from_doc_ref,id as doc_ref,payment_class as pay_mode ,
(select acc_name from acc_master where acc_master.acc_ref=cl_sales_invoice_payment.payment_acc_ref) as method_name,'' as bank_name ,'' as ref_no ,doc_date as ref_date,amount as doc_tran_amt,amount   from cl_sales_invoice_payment where  cl_sales_invoice_payment.doc_ref in (" & freferncelist & ")  ;"

            cmd = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text

            reviewAdapter = New SqlDataAdapter(cmd)
            reviewAdapter.Fill(dst, "payment")

            ' ClearAllPools empties every pooled SqlClient connection in the process, not only
            ' this one, before this connection is closed and disposed.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    'Clear all con. pool from memory to avoid Error
                    Data.SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            Return dst


        Catch ex As Exception
            ' After a failure the connection is disposed and the function ends without a return
            ' value, so the caller receives Nothing.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            If cn IsNot Nothing Then cn.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Builds the dataset for report layouts that expect a Sales_Invoice_report table: the detail
    ''' query from Get_Sql, company data, voucher payments, tables that depend on
    ''' Code.Business_type, and customer addresses. All tables share one connection, which is
    ''' cleared and closed at the end. Errors show a message and return Nothing.
    ''' </summary>
    Public Function get_dataset(ByVal sender As Object) As DataSet
        Try

            Dim cn As SqlConnection = Code.GetConnection(60)
            Dim sql As String
            Dim cmd As SqlCommand
            Dim reviewAdapter As SqlDataAdapter

            ' sender.name is resolved at run time. Any sender not listed here clears both date
            ' masks on screen, which the SQL prelude then turns into NULL, so the date filter is
            ' dropped for that call.
            Select Case sender.name
                Case "btnPrint", "btn_summary", "btn_collection_summary"
                Case Else
                    MaskedTextBox1.Text = ""
                    MaskedTextBox2.Text = ""
            End Select
            sql = Get_Sql()
            cmd = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text

            ' The parameter names must match those in Get_Sql; @custTO and @itemt receive the
            ' "from" text boxes and are referenced only in the prelude.
            cmd.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)

            cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            cmd.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            cmd.Parameters.AddWithValue("@itemf", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@itemt", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@branch_code", IsNull(Me.cmb_branch.SelectedValue, ""))


            reviewAdapter = New SqlDataAdapter()
            reviewAdapter.SelectCommand = cmd
            Dim dst As Data.DataSet
            dst = New Data.DataSet()
            'fill 
            reviewAdapter.Fill(dst, "Sales_Invoice_report")


            cmd = New SqlCommand("Select * from company_master", cn)
            cmd.CommandType = CommandType.Text
            reviewAdapter = New SqlDataAdapter(cmd)
            reviewAdapter.Fill(dst, "COMPANY_MASTER")
            Dim freferncelist As String

            ' Same quoted reference list as in get_collection_summary, reused by every follow-up
            ' query below; "''" stands in when no rows were found.
            For Each r As DataRow In dst.Tables(0).Rows

                If IsNothing(freferncelist) Then
                    freferncelist = "'" & r("doc_ref").ToString().Replace("'", "''") & "'"
                Else
                    freferncelist += ",'" & r("doc_ref").ToString().Replace("'", "''") & "'"

                End If
            Next

            If IsNothing(freferncelist) Then
                freferncelist = "''"
            End If

            sql = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                         acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
where acc_receipt_voucher_header.STATUS='P' and acc_receipt_voucher_details.collect_from_doc_ref in (" & freferncelist & ")  ;"

            cmd = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text


            reviewAdapter = New SqlDataAdapter(cmd)
            reviewAdapter.Fill(dst, "payment")

            ' Extra tables go into the same dataset under fixed names.
            ' BindDataSetToReportAndSubreports points each report table at the dataset table of
            ' the same name, so a layout or subreport finds them only if it uses these exact
            ' names.
            Select Case Code.Business_type


                Case BusinessType.Concert
                    sql = "select * from concert_master  where doc_ref in (" & freferncelist & ")  ;"

                    cmd = New SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text

                    reviewAdapter = New SqlDataAdapter(cmd)
                    reviewAdapter.Fill(dst, "concert_master")

                Case BusinessType.Dental_Lab


                    ' Dental lab job orders reached through each detail line's from_doc_ref, each
                    ' with the latest closed_time from its status history.
                    sql = "select *,(select MAX(closed_time)  from lab_job_order_status where lab_job_order_status.doc_ref=lab_job_order_master.doc_ref) as closed_time from lab_job_order_master where lab_job_order_master.doc_ref in (select from_doc_ref from SO_IN_DETAIL where doc_ref in (" & freferncelist & ") )   ;"

                    cmd = New SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text

                    reviewAdapter = New SqlDataAdapter(cmd)
                    reviewAdapter.Fill(dst, "lab_job_order_master")


                Case BusinessType.Jewellery

                    ' Non-empty jewellery notes for the item barcodes sold on the listed
                    ' documents; they are merged into the specification rows below and are not
                    ' read by name afterwards.
                    sql = "select item_code,note from sc_jewellery_details where note is not null and isnull(note,'') <> '' and item_code in (select barcode from SO_IN_DETAIL where doc_ref in (" & freferncelist & "));"

                    cmd = New SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text

                    reviewAdapter = New SqlDataAdapter(cmd)
                    reviewAdapter.Fill(dst, "jewelery_details_note")

                    ' Specifications are matched by converting product_no to text and comparing it
                    ' with the detail barcodes; record_note is returned empty so the loop below
                    ' can fill it.
                    sql = "SELECT item_code, product_no, certification_no, total_weight, gold_weight, gold_type, gold_cost, no_of_pearls, pearls_weight, pearls_cost, chain, carat, chew, working_charge, baladyia, lab, diamond_cost, other, grn_doc_ref, grn_doc_tran_id, 
                  tag_price, total_cost, sales_price, diamond_weight, price_of_gold_loss, gold_loss, stone_weight, stone_cost, stone_fix, StRing, mstamp, laser, dcert, rod, cp, pack, tcostwexpenses, remark, narration, production_date, cust_code, 
                  sales_invoice, sold_amount, silver_weight, silver_cost, sold_out, loss_perc, cost_before_loss_perc, diamond_unit_id, stone_unit_id, pearls_unit_id,'' as record_note
FROM     sc_jewelery_specifications where convert(varchar(50),product_no) in (select barcode from SO_IN_DETAIL where doc_ref in (" & freferncelist & ") ) ;"
                    cmd = New SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text

                    reviewAdapter = New SqlDataAdapter(cmd)
                    reviewAdapter.Fill(dst, "jewelery_details")


                    ' For each specification row, joins all notes with the same item_code using
                    ' "|". Example: notes "A" and "B" give "A|B". On the first note, note is
                    ' Nothing and VB concatenation treats it as empty, so no leading separator
                    ' appears. AcceptChanges leaves the edited rows unchanged-state.
                    For Each r As DataRow In dst.Tables("jewelery_details").Rows

                        Dim row_note() As DataRow = dst.Tables("jewelery_details_note").Select("item_code='" & r("item_code") & "'")
                        Dim note As String = Nothing
                        For Each noterow As DataRow In row_note
                            If IsNothing(note) Then
                                note += noterow("note")
                            Else
                                note += "|" & noterow("note")
                            End If
                        Next
                        If Not IsNothing(note) Then
                            r("record_note") = note
                            dst.Tables("jewelery_details").AcceptChanges()
                        End If
                    Next

                    ' Jewellery and dental clinic layouts also get the multi_payment table;
                    ' Load_Multi_Payment uses this open connection and leaves it open for the
                    ' queries that follow.
                    Load_Multi_Payment(cn, dst)


                Case BusinessType.Optical

                    ' Optical job records whose inv_ref is one of the listed documents, with
                    ' customer name, left and right lens item names, lens treatments and add-ons
                    ' joined on reference and branch.
                    sql = "SELECT     g_projects.doc_ref, g_projects.branch_code, g_projects.doc_date, g_projects.cust_code, g_projects.process, g_projects.lens_group, g_projects.exepdite,                        g_projects.lens_type_l, g_projects.lens_type_r, g_projects.color, g_projects.perc, g_projects.spher_l, g_projects.spher_r, g_projects.cyl_l, g_projects.cyl_r,                        g_projects.axis_l, g_projects.axis_r, g_projects.add_l, g_projects.add_r, g_projects.dia_l, g_projects.dia_r, g_projects.far_pd_l, g_projects.far_pd_r,                        g_projects.near_pd_l, g_projects.near_pd_r, g_projects.prism_in_l, g_projects.prism_in_r, g_projects.prism_up_l, g_projects.prism_up_r, g_projects.decnt_l,                        g_projects.decnt_r, g_projects.status, g_lens_treatment.lens_treatment, g_lens_add.addons, cust_master.NAME, SC_MAST.NAME AS item_right_name,                        SC_MAST_1.NAME AS item_left_name, g_projects.inv_branch_code, g_projects.inv_ref, g_projects.other_ref, g_projects.pat_name, g_projects.trn,                        g_projects.stampdatetime FROM         g_projects INNER JOIN                       cust_master ON g_projects.cust_code = cust_master.CODE LEFT OUTER JOIN                       SC_MAST ON g_projects.lens_type_r_item_code = SC_MAST.code LEFT OUTER JOIN                       SC_MAST AS SC_MAST_1 ON g_projects.lens_type_l_item_code = SC_MAST_1.code LEFT OUTER JOIN                       g_lens_treatment ON g_projects.doc_ref = g_lens_treatment.doc_ref AND g_projects.branch_code = g_lens_treatment.branch_code LEFT OUTER JOIN                       g_lens_add ON g_projects.doc_ref = g_lens_add.doc_ref AND g_projects.branch_code = g_lens_add.branch_code  "
                    sql += "WHERE  (g_projects.inv_REF In (" & freferncelist & "))  ;"

                    cmd = New SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text

                    reviewAdapter = New SqlDataAdapter(cmd)
                    reviewAdapter.Fill(dst, "optical")


                Case BusinessType.Dental_Cinic
                    Load_Multi_Payment(cn, dst)


                ' Bakery, Jazz and Pharmacy_Medical add no extra tables; business types with no
                ' Case at all behave the same way.
                Case BusinessType.Bakery
                Case BusinessType.Jazz

                Case BusinessType.Pharmacy_Medical
            End Select
            ' Runs for every business type: addresses of the customers on the listed documents,
            ' keeping only rows with a non-empty address_code.
            sql = "select id, address_code, cust_code, city, block, road, building, flat, floor, note, full_address, loc_li, loc_it, google_map_address, address_name from cust_address_master where cust_code in (select distinct cust_code from so_in_header where doc_ref in (" & freferncelist & ")  ) AND (address_code is not null and address_code <> '') ;"

            cmd = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text


            reviewAdapter = New SqlDataAdapter(cmd)
            reviewAdapter.Fill(dst, "cust_address_master")

            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    'Clear all con. pool from memory to avoid Error
                    Data.SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            Return dst


        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Function
    ''' <summary>
    ''' Adds a multi_payment table of invoice payments with account and user names, keyed on
    ''' reference plus branch because a reference alone can repeat across branches. The key built
    ''' here, doc_ref &amp; "-" &amp; branch_code, must match the SQL expression doc_ref + '-' +
    ''' branch_code. Example: DN5 at branch 01 gives 'DN5-01'. Errors are shown and swallowed,
    ''' leaving dst without the table, and the caller's connection is never closed here.
    ''' </summary>
    Sub Load_Multi_Payment(ByVal cn As SqlConnection, ByVal dst As DataSet)

        Dim freferncelist, ref, sql As String
        Dim cmd As SqlCommand
        Dim reviewAdapter As SqlDataAdapter
        Try
            For Each r As DataRow In dst.Tables(0).Rows
                ref = r("doc_ref") & "-" & r("branch_code")

                If IsNothing(freferncelist) Then
                    freferncelist = "'" & ref.Replace("'", "''") & "'"
                Else
                    freferncelist += ",'" & ref.Replace("'", "''") & "'"

                End If
            Next

            If IsNothing(freferncelist) Then
                freferncelist = "''"
            End If
            ' The inner join to UserMast drops payments whose user_code has no user record; the
            ' account name comes from a left join and may be null.
            sql = "SELECT  cl_sales_invoice_payment.id, cl_sales_invoice_payment.doc_ref, cl_sales_invoice_payment.branch_code, 
                  cl_sales_invoice_payment.amount, cl_sales_invoice_payment.payment_code, cl_sales_invoice_payment.payment_class, cl_sales_invoice_payment.payment_acc_ref, cl_sales_invoice_payment.cheque_ref, 
                  cl_sales_invoice_payment.cheque_date, cl_sales_invoice_payment.bank_name, cl_sales_invoice_payment.tran_type, cl_sales_invoice_payment.user_code, cl_sales_invoice_payment.pos_id, 
                  cl_sales_invoice_payment.stampdatetime, acc_master.acc_name, UserMast.User_Name
FROM     cl_sales_invoice_payment INNER JOIN
                  UserMast ON cl_sales_invoice_payment.user_code = UserMast.User_Id LEFT OUTER JOIN
                  acc_master ON cl_sales_invoice_payment.payment_acc_ref = acc_master.acc_ref  "
            sql += " where  (cl_sales_invoice_payment.doc_ref + '-' +  cl_sales_invoice_payment.branch_code)   in (" & freferncelist & ")  ;"
            cmd = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text


            reviewAdapter = New SqlDataAdapter(cmd)

            reviewAdapter.Fill(dst, "multi_payment")

        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the layout for the current business type and language. A language id of 1 picks the
    ''' _en file and any other value the _ar file; business types without their own Case use
    ''' ComboBox1 to choose a cargo layout (index 1), a thermal layout (index 2) or the default.
    ''' When the .rpt file exists under con().Report_Path it is loaded from disk, so a file placed
    ''' there takes precedence; otherwise an instance of the compiled report class replaces the
    ''' blank document.
    ''' </summary>
    Function Get_RPT() As CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Starts as a blank document that Load fills when the file exists; each missing-file
        ' branch replaces it with a compiled report instance instead.
        Get_RPT = New CrystalDecisions.CrystalReports.Engine.ReportDocument

        Dim report_path As String
        Select Case Code.Business_type

            Case BusinessType.Dental_Cinic
                If default_language_master_id <> 1 Then
                    report_path = con().Report_Path & "\SalesInvoice_Report_dental_ar.rpt"
                    If Not System.IO.File.Exists(report_path) Then
                        Get_RPT = New SalesInvoice_Report_dental_en
                    Else
                        Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    report_path = con().Report_Path & "\SalesInvoice_Report_dental_en.rpt"
                    If Not System.IO.File.Exists(report_path) Then
                        Get_RPT = New SalesInvoice_Report_dental_en
                    Else
                        Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                End If
            Case BusinessType.Optical
                If default_language_master_id <> 1 Then
                    report_path = con().Report_Path & "\SalesInvoice_Report_ar_optical.rpt"
                    If Not System.IO.File.Exists(report_path) Then
                        Get_RPT = New SalesInvoice_Report_ar_optical
                    Else
                        Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    report_path = con().Report_Path & "\SalesInvoice_Report_en_optical.rpt"
                    If Not System.IO.File.Exists(report_path) Then
                        Get_RPT = New SalesInvoice_Report_en_optical
                    Else
                        Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                End If

            Case BusinessType.Jewellery
                If default_language_master_id <> 1 Then
                    report_path = con().Report_Path & "\SalesInvoice_Report_ar_jewellery.rpt"
                    If Not System.IO.File.Exists(report_path) Then
                        Get_RPT = New SalesInvoice_Report_ar_jewellery
                    Else
                        Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    report_path = con().Report_Path & "\SalesInvoice_Report_en_Jewellery.rpt"
                    If Not System.IO.File.Exists(report_path) Then
                        Get_RPT = New SalesInvoice_Report_en_Jewellery
                    Else
                        Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                End If
            Case Else


                ' Index 0 and any other index besides 1 and 2 reach Case Else, which is the index
                ' the load handler sets.
                Select Case Me.ComboBox1.SelectedIndex
                    Case 1 'cargo
                        If default_language_master_id <> 1 Then
                            report_path = con().Report_Path & "\SalesInvoice_Report_ar_cargo.rpt"
                            If Not System.IO.File.Exists(report_path) Then
                                Get_RPT = New SalesInvoice_Report_ar_cargo
                            Else
                                Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            End If
                        Else
                            report_path = con().Report_Path & "\SalesInvoice_Report_en_cargo.rpt"

                            If Not System.IO.File.Exists(report_path) Then
                                Get_RPT = New SalesInvoice_Report_en_cargo

                            Else
                                Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            End If
                        End If

                    Case 2
                        If default_language_master_id <> 1 Then
                            report_path = con().Report_Path & "\SalesInvoice_Report_thermall_ar.rpt"
                            If Not System.IO.File.Exists(report_path) Then
                                Get_RPT = New SalesInvoice_Report_thermall_ar
                            Else
                                Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            End If
                        Else
                            report_path = con().Report_Path & "\SalesInvoice_Report_thermall_en.rpt"

                            If Not System.IO.File.Exists(report_path) Then
                                Get_RPT = New SalesInvoice_Report_thermall_en
                            Else
                                Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            End If
                        End If
                    Case Else

                        If default_language_master_id <> 1 Then
                            report_path = con().Report_Path & "\SalesInvoice_Report_ar.rpt"
                            If Not System.IO.File.Exists(report_path) Then
                                Get_RPT = New SalesInvoice_Report_En
                            Else
                                Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            End If
                        Else
                            report_path = con().Report_Path & "\SalesInvoice_Report_en.rpt"

                            If Not System.IO.File.Exists(report_path) Then
                                Get_RPT = New SalesInvoice_Report_En
                            Else
                                Get_RPT.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            End If
                        End If

                End Select

        End Select


    End Function


    ''' <summary>
    ''' When True and Code.ExportMode is off, btnPrint_Click sends one copy straight to the
    ''' Posmaster A4 printer instead of opening the viewer; a caller sets it before invoking
    ''' btnPrint_Click.
    ''' </summary>
    Public Property AutoPrint As Boolean = False
    ''' <summary>
    ''' Builds the data service filter from the same controls as get_dataset, but trims each value
    ''' and turns blank ones into Nothing rather than empty strings. The branch passes as the
    ''' selected value's text or Nothing. btnPrint_Click calls this only when the layout has an
    ''' SO_IN_HEADER table.
    ''' </summary>
    Private Function getNewDataset(sender As Object) As DataSet
        Dim repo As New SalesInvoiceReportDataService
        Dim filter As New SalesInvoiceReportDataService.Filters() With {
        .DocType = doc_type,
        .CodeFrom = If(String.IsNullOrWhiteSpace(txtDocRefFrom.Text), Nothing, txtDocRefFrom.Text.Trim()),
        .CodeTo = If(String.IsNullOrWhiteSpace(txtDocRefTo.Text), Nothing, txtDocRefTo.Text.Trim()),
        .DateFrom = If(String.IsNullOrWhiteSpace(MaskedTextBox1.Text), Nothing, MaskedTextBox1.Text.Trim()),
        .DateTo = If(String.IsNullOrWhiteSpace(MaskedTextBox2.Text), Nothing, MaskedTextBox2.Text.Trim()),
        .CustFrom = If(String.IsNullOrWhiteSpace(txtCust_CodeFrom.Text), Nothing, txtCust_CodeFrom.Text.Trim()),
        .ItemFrom = If(String.IsNullOrWhiteSpace(txt_item_code.Text), Nothing, txt_item_code.Text.Trim()),
        .BranchCode = If(cmb_branch.SelectedValue Is Nothing, Nothing, cmb_branch.SelectedValue.ToString())
    }
        Return repo.GetDataSetSeparate(sender, filter, Code.Business_type, Usr_document_status1.Value())
    End Function
    ''' <summary>
    ''' Binds one dataset to the report and every subreport, then sets each report table's Location
    ''' to its own name so it reads the dataset table with that name. Each step sits in its own Try,
    ''' so one table or subreport that rejects the change does not stop the rest; only an error
    ''' outside those blocks is shown.
    ''' </summary>
    Private Sub BindDataSetToReportAndSubreports(rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ds As DataSet)
        Try
            ' Clear existing datasource
            Try
                ' Failures here are ignored, since a report with no stored connections still binds
                ' through SetDataSource below.
                rpt.DataSourceConnections.Clear()
            Catch

            End Try

            ' Bind main data
            rpt.SetDataSource(ds)

            For Each table As CrystalDecisions.CrystalReports.Engine.Table In rpt.Database.Tables
                Try
                    table.Location = table.Name
                Catch
                End Try
            Next


            ' Bind Subreports
            For Each subRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument In rpt.Subreports
                Try
                    subRpt.SetDataSource(ds)
                    For Each table As CrystalDecisions.CrystalReports.Engine.Table In subRpt.Database.Tables
                        Try
                            table.Location = table.Name
                        Catch
                        End Try
                    Next

                Catch
                End Try
            Next

        Catch ex As Exception
            Code.MsgBox("BindDataSetToReportAndSubreports: " & ex.Message, MsgBoxStyle.Critical, "BindDataSetToReportAndSubreports", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Sets a parameter on the main report and on each subreport only where that document declares
    ''' it, comparing names case-insensitively. Shared parameter calls can therefore be made on
    ''' every layout, and layouts without the parameter are left untouched. Every error is
    ''' swallowed, so a misspelt name fails without any sign.
    ''' </summary>
    Private Sub TrySetParameter(rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument,
                                 paramName As String,
                                 value As Object)
        Try
            If rpt Is Nothing OrElse String.IsNullOrWhiteSpace(paramName) Then Exit Sub

            ' ===== MAIN REPORT =====
            Dim foundMain As Boolean = False
            For Each pf As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In rpt.DataDefinition.ParameterFields
                If pf.ParameterFieldName.Equals(paramName, StringComparison.OrdinalIgnoreCase) Then
                    foundMain = True
                    Exit For
                End If
            Next

            If foundMain Then
                rpt.SetParameterValue(paramName, value)
            End If

            ' ===== SUBREPORTS =====
            For i As Integer = 0 To rpt.Subreports.Count - 1
                Dim subRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = rpt.Subreports(i)
                If subRpt Is Nothing Then
                    Continue For
                End If

                Dim foundSub As Boolean = False
                For Each pf As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In subRpt.DataDefinition.ParameterFields
                    If pf.ParameterFieldName.Equals(paramName, StringComparison.OrdinalIgnoreCase) Then
                        foundSub = True
                        Exit For
                    End If
                Next

                If foundSub Then
                    subRpt.SetParameterValue(paramName, value)
                End If
            Next

        Catch
            ' Silent skip
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the layout is chosen first because its table names decide which data source
    ''' is queried, then rows are enriched, the data is bound, parameters are set after binding, and
    ''' finally the report is exported, printed or shown. The report document is closed and disposed
    ''' on each output path.
    ''' </summary>
    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim dps As CrystalDecisions.CrystalReports.Engine.ReportDocument = Get_RPT()
            ' A layout containing a table named SO_IN_HEADER (any case) uses the service dataset;
            ' any other layout uses get_dataset, whose main table is Sales_Invoice_report.
            Dim _tableName As String = If(dps.Database.Tables.Cast(Of CrystalDecisions.CrystalReports.Engine.Table)().Any(Function(t) t.Name.Equals("SO_IN_HEADER", StringComparison.OrdinalIgnoreCase)), "SO_IN_HEADER", "Sales_Invoice_report")
            Dim dst As DataSet = If(_tableName = "SO_IN_HEADER", getNewDataset(sender), get_dataset(sender))
            ' Enrichment runs only when the expected main table is present; a Nothing dataset from
            ' get_dataset skips straight to binding.
            If dst IsNot Nothing AndAlso dst.Tables.Contains(_tableName) Then
                For Each row As DataRow In dst.Tables(_tableName).Rows
                    ' The QR resolver updates each row. If it reports that an artifact is required
                    ' and it failed, the message is shown, the report is released and the whole
                    ' print stops, even when earlier rows succeeded.
                    Dim qx = ZatcaPrintQrResolver.ApplyBackOfficeQr(row, Old_Program.frmfirst.lbl_companyname.Text, Code.Company_Vat_Ref)
                    If qx.RequiresArtifact AndAlso Not qx.Success Then
                        Code.MsgBox(qx.Message, MsgBoxStyle.Exclamation, "ZATCA QR", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        dps.Close()
                        dps.Dispose()
                        Exit Sub
                    End If

                    ' arabicnum receives base_amt written as words by NumericToLiteral, with a
                    ' null amount treated as 0. Any failure, including a missing column, leaves
                    ' the row as it was.
                    Try
                        row("arabicnum") = NumericToLiteral.Convert(CDec(IsNull(row("base_amt"), 0)), False, "", "")
                    Catch ex As Exception
                    End Try
                Next
                ' Commits the in-memory edits before the data is bound to the report.
                dst.AcceptChanges()
            End If
            BindDataSetToReportAndSubreports(dps, dst)
            ' set parameters

            Dim headerTitle As String = If(Code.default_language_master_id <> 1, "فاتورة بيع", "Sales Invoice")
            TrySetParameter(dps, "header", headerTitle)
            ' curr receives the currency decimal count, the same value the legacy query returns in
            ' its Format column.
            TrySetParameter(dps, "curr", Code.Default_Currency_Decimal)
            Dim userNm As String = If(IsNothing(Code.user_name), "", Code.user_name)
            TrySetParameter(dps, "username", userNm)
            TrySetParameter(dps, "user", Code.usr_id & " - " & userNm)
            ' In export mode the report becomes a PDF stream handed to Code.ReadFully; the Finally
            ' block frees the stream and the report whether or not the export succeeds.
            If Code.ExportMode Then
                Dim ms As Stream = Nothing
                Try
                    ms = dps.ExportToStream(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat)
                    Code.ReadFully(ms)
                Finally
                    If ms IsNot Nothing Then ms.Dispose()
                    dps.Close()
                    dps.Dispose()
                End Try
            Else
                If AutoPrint Then
                    Try
                        ' The printer name is read again from the first Posmaster row rather than
                        ' taken from Printer_Name; a null value becomes an empty name.
                        ' PrintToPrinter is called with collation off.
                        Dim PrinterName As String = IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("a4_printer_name"), "").ToString
                        Dim ps As New PrinterSettings()
                        ps.Copies = 1
                        ps.PrinterName = PrinterName
                        Dim pageSettings As New PageSettings(ps)
                        dps.PrintToPrinter(ps, pageSettings, False)

                    Finally
                        dps.Close()
                        dps.Dispose()
                    End Try
                Else
                    ' The viewer keeps using dps after Show returns, so the report is released
                    ' only when the viewer closes; disposing it here would leave the viewer with
                    ' no document.
                    Dim rpt As New frmReports_Viewer

                    AddHandler rpt.FormClosed,
        Sub(_s, _e)
            Try
                dps.Close()
            Finally
                dps.Dispose()
            End Try
        End Sub

                    rpt.CrystalReportViewer1.ReportSource = dps
                    ' Keeps the parameter values set above when the user refreshes the viewer.
                    rpt.CrystalReportViewer1.ReuseParameterValuesOnRefresh = True
                    rpt.Show()
                End If
            End If


        Catch ex As SqlException
            Code.MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves both reference boxes; the chosen reference goes to Me.ActiveControl, so
    ''' it relies on the double-clicked box holding focus. The lookup lists references and customer
    ''' names of the current doc_type only.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Dim frmhlp As FrmHelp
        frmhlp = New FrmHelp
        frmhlp.PosHelp("Select distinct doc_ref,cust_name from SO_IN_HEADER WHERE DOC_TYPE='" & doc_type & "'", FrmHelp.Tables.SO_IN_HEADER, "doc_type", doc_type, 1, New String() {"doc_ref", "cust_name"})

        If frmhlp.ShowDialog() = DialogResult.OK Then
            Me.ActiveControl.Text = frmhlp.DataGridRow.Cells(0).Value
        Else
            frmhlp.Close()
        End If

    End Sub
    Private Sub txtCust_CodeFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.TextChanged

    End Sub

    ''' <summary>
    ''' Fills the customer code and name from the selected grid row; only the code is used as a
    ''' filter.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim cus As Cus_List_Help = New Cus_List_Help

        If (cus.ShowDialog() = DialogResult.OK) Then
            txtCust_CodeFrom.Text = cus.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = cus.Selected_Customer.Cells("Name").Value
        End If

    End Sub
    ''' <summary>
    ''' Opens the item lookup with its search box focused and copies the chosen item code and name;
    ''' only the code is used as a filter.
    ''' </summary>
    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        Dim itms As Items_HelpBarcode
        itms = New Items_HelpBarcode(True, Nothing, False)
        itms.Find_Item_Master = True
        itms.Default_Price_List_code = Code.Default_Price_List_code

        itms.BringToFront()
        itms.TXTFIND.Focus()
        If itms.ShowDialog() = DialogResult.OK Then
            txt_item_code.Text = itms.DataGridView1.CurrentRow.Cells("code").Value
            txt_item_name.Text = itms.DataGridView1.CurrentRow.Cells("name").Value

        End If

    End Sub
    ''' <summary>
    ''' Both summary buttons run this. A Nothing result means get_collection_summary already showed
    ''' an error, so nothing is rendered.
    ''' </summary>
    Public Sub btn_summary_Click(sender As Object, e As EventArgs) Handles btn_summary.Click, btn_collection_summary.Click
        Dim r = get_collection_summary(sender)
        If r Is Nothing Then Exit Sub
        Print_Collection_summary_HTML_Report(r)
    End Sub
    ''' <summary>
    ''' Renders one HTML row per document with totals by payment mode and a grand total row, shown
    ''' in frm_html_preview. Header amounts come from the first table, payment amounts from the
    ''' merged payment table, and the company name from the first COMPANY_MASTER row, which must
    ''' exist.
    ''' </summary>
    Public Sub Print_Collection_summary_HTML_Report(ByVal e As DataSet)
        Dim Company_Name As String = HtmlText(e.Tables("COMPANY_MASTER").Rows(0)("NAME"))


        Dim from_date As String = HtmlText(MaskedTextBox1.Text)
        Dim to_date As String = HtmlText(MaskedTextBox2.Text)
        Dim title, HTML_Text As String
        title = "Sales Invoice Summary"

        HTML_Text = "<!DOCTYPE html>
      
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


                    <h1>" & Company_Name & "</h1>
                    <h1>" & title & "</h1>
                   <div> <h4> From Date " & from_date & "</h4>
                    <h4> To Date " & to_date & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"
        HTML_Text += " <table id='orders' > 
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

        Dim doc_ref As String
        Dim before_vat, hdr_disc, vat_amt, final_amt, cash, cheques, Transfere, credit_card, insurance As Double
        Dim before_vat_total, hdr_disc_total, vat_amt_total, final_amt_total, net_amt_total, cash_total, cheques_total, Transfere_total, credit_card_total, insurance_total, balance_total As Double
        ' Taking distinct values over header-level columns collapses the detail lines to one row
        ' per document, provided those header values are the same on every line of that document.
        Dim dt As DataTable = e.Tables(0).DefaultView.ToTable(True, "doc_ref", "HDR_DISC_AMT", "vat_amt", "BASE_AMT", "DOC_TYPE", "total_paid", "doc_date", "cust_code", "CUST_NAME")
        ' The sort applies when the view is copied with ToTable, so rows come out by date and then
        ' reference.
        dt.DefaultView.Sort = "doc_date,doc_ref"
        Dim cnt As Integer
        For Each r As DataRow In dt.DefaultView.ToTable().Rows
            cnt += 1
            ' Quotes are doubled because the reference is placed inside the quoted filter
            ' expressions given to Compute below.
            doc_ref = r("doc_ref").ToString().Replace("'", "''")
            hdr_disc = IsNull(r("HDR_DISC_AMT"), 0)
            vat_amt = IsNull(r("vat_amt"), 0)
            final_amt = IsNull(r("BASE_AMT"), 0)

            ' Compute returns DBNull when no payment matches, which IsNull turns into 0. pay_mode
            ' must equal one of the five literal names exactly; a payment with any other mode
            ' counts in no column and not in the paid total.
            cash = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cash' and collect_from_doc_ref='" & doc_ref & "'"), 0)
            cheques = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cheques'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            Transfere = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Transfer'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            credit_card = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Credit Card'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            insurance = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Insurance'  and collect_from_doc_ref='" & doc_ref & "'"), 0)

            HTML_Text += "<tr id='row" & cnt & "'>"
            HTML_Text += "<td>" & HtmlText(r("doc_ref")) & "</td> "
            HTML_Text += "<td>" & HtmlText(r("doc_date")) & "</td> "
            HTML_Text += "<td>" & HtmlText(r("cust_code")) & "/" & HtmlText(r("CUST_NAME")) & "</td> "
            HTML_Text += "<td>" & HtmlText(r("DOC_TYPE")) & "</td> "

            ' Derives the amount before VAT from the stored total. Example: BASE_AMT 115, vat_amt
            ' 15 and discount 10 give 115 - 15 + 10 = 110.
            before_vat = final_amt - vat_amt + hdr_disc
            HTML_Text += "<td class='amount'>" & Code.Currency(before_vat, False) & "</td> "
            HTML_Text += "<td class='amount'>" & Code.Currency(hdr_disc, False) & "</td> "
            HTML_Text += "<td class='amount'>" & Code.Currency(vat_amt, False) & "</td> "
            HTML_Text += "<td class='amount'>" & Code.Currency(final_amt, False) & "</td> "
            Dim total_paid, balanc As Double
            ' The paid figure is the sum of the five mode columns, not the query's total_paid
            ' column. Example: cash 60 and a card payment of 40 give 100 paid, so a 115 document
            ' shows a balance of 15.
            total_paid = cash + cheques + Transfere + insurance + credit_card
            balanc = final_amt - total_paid

            HTML_Text += "<td class='amount'>" & Code.Currency(total_paid, False) & "</td> "
            HTML_Text += "<td class='amount'>" & Code.Currency(cash, False) & "</td> "
            HTML_Text += "<td class='amount'>" & Code.Currency(cheques, False) & "</td> "
            HTML_Text += "<td class='amount'>" & Code.Currency(Transfere, False) & "</td> "
            HTML_Text += "<td class='amount'>" & Code.Currency(credit_card, False) & "</td> "
            HTML_Text += "<td class='amount'>" & Code.Currency(insurance, False) & "</td> "
            HTML_Text += "<td id='balance" & cnt & "' class='amount'>" & Code.Currency(balanc, False) & "</td> "


            HTML_Text += "</tr>"

            before_vat_total += before_vat
            hdr_disc_total += hdr_disc
            vat_amt_total += vat_amt
            final_amt_total += final_amt
            ' This running total appears in the footer under the Total Paid heading.
            net_amt_total += total_paid

            cash_total += cash
            cheques_total += cheques
            Transfere_total += Transfere
            credit_card_total += credit_card
            insurance_total += insurance
            balance_total += balanc
        Next

        HTML_Text += "<tr>"
        HTML_Text += "<td>Total</td> "
        HTML_Text += "<td></td> "
        HTML_Text += "<td></td> "
        HTML_Text += "<td></td> "
        HTML_Text += "<td class='amount'>" & Code.Currency(before_vat_total, False) & "</td> "
        HTML_Text += "<td class='amount'>" & Code.Currency(hdr_disc_total, False) & "</td> "
        HTML_Text += "<td class='amount'>" & Code.Currency(vat_amt_total, False) & "</td> "
        HTML_Text += "<td class='amount'>" & Code.Currency(final_amt_total, False) & "</td> "
        HTML_Text += "<td class='amount'>" & Code.Currency(net_amt_total, False) & "</td> "
        HTML_Text += "<td class='amount'>" & Code.Currency(cash_total, False) & "</td> "
        HTML_Text += "<td class='amount'>" & Code.Currency(cheques_total, False) & "</td> "

        HTML_Text += "<td class='amount'>" & Code.Currency(Transfere_total, False) & "</td> "
        HTML_Text += "<td class='amount'>" & Code.Currency(credit_card_total, False) & "</td> "

        HTML_Text += "<td class='amount'>" & Code.Currency(insurance_total, False) & "</td> "

        HTML_Text += "<td class='amount'>" & Code.Currency(balance_total, False) & "</td> "
        HTML_Text += "</tr>"
        HTML_Text += " </table> "


        HTML_Text += "
            </body>
        </html>"

        ' Each data row and balance cell carries an id numbered by its row count; the preview
        ' form's action button is shown and labelled for hiding zero balances.
        Dim frmhlp As New frm_html_preview
        frmhlp.btn_action.Visible = True
        frmhlp.btn_action.Text = "Hide Zero Balance"
        frmhlp.WebBrowser1.DocumentText = HTML_Text
        ' The window size is set only if the browser has already created a document when this line
        ' runs.
        If frmhlp.WebBrowser1.Document IsNot Nothing Then frmhlp.WebBrowser1.Document.Window.Size = New Size(80, 80)
        frmhlp.Show()
    End Sub

    ''' <summary>
    ''' Renders an item-level HTML summary grouped by customer and then by document, with each
    ''' document's cell spanning all of its lines. It sets RowFilter on the first table's default
    ''' view and leaves the last filter in place after returning.
    ''' </summary>
    Public Sub Print_HTML_Report(ByVal e As DataSet)
        Dim Company_Name As String = HtmlText(e.Tables("COMPANY_MASTER").Rows(0)("NAME"))


        Dim from_date As String = HtmlText(MaskedTextBox1.Text)
        Dim to_date As String = HtmlText(MaskedTextBox2.Text)
        Dim title, HTML_Text As String
        title = "Item Sales Document Summary"

        HTML_Text = "<!DOCTYPE html>
      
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


                    <h1>" & Company_Name & "</h1>
                    <h1>" & title & "</h1>
                   <div> <h4> From Date " & from_date & "</h4>
                    <h4> To Date " & to_date & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"
        HTML_Text += " <table id='orders' > 
            <tr>
                <th>Document Header</th>
                <th>Description</th>
                <th>Qty</th>
                <th class='amount'>Price</th>
                <th class='amount'>Discount</th>
                <th class='amount'>Vat Amt</th>
                <th class='amount'>Total</th>
                        </tr>"

        Dim vat_total, disc_total, total_total As Decimal
        For Each r As DataRow In e.Tables(0).DefaultView.ToTable(True, "CUST_CODE", "CUST_NAME").Rows
            Dim cust_code As String = r("CUST_CODE")
            ' A customer heading cell spanning all seven columns is added before that customer's
            ' documents.
            HTML_Text = vbCrLf & HTML_Text & " <td class='cust_group' colspan = '7' >" & HtmlText(cust_code) & "  " & HtmlText(r("CUST_NAME")) & "</td>"

            e.Tables(0).DefaultView.RowFilter = "cust_code='" & cust_code & "'"
            For Each row As DataRow In e.Tables(0).DefaultView.ToTable(True, "doc_ref", "DOC_DATE").Rows
                ' This filter replaces the customer filter rather than adding to it, so each pass
                ' lists every line of the document.
                e.Tables(0).DefaultView.RowFilter = "doc_ref='" & row("doc_ref") & "'"
                Dim cnt As Integer = 0
                Dim doc_ref As String = row("doc_ref")
                ' The line count becomes the rowspan, so the reference cell covers every line of
                ' the document. Example: three lines give rowspan 3, and only the first line opens
                ' the row with that cell.
                Dim count As Integer = e.Tables(0).DefaultView.ToTable.Select("doc_ref='" & doc_ref & "'").Length
                For Each d As DataRow In e.Tables(0).DefaultView.ToTable.Rows

                    If cnt = 0 Then
                        HTML_Text += "<tr><td rowspan = '" & count & "'><p>" & HtmlText(row("doc_ref")) & " </p><p>" & HtmlText(row("DOC_DATE")) & "</p>"
                    End If
                    ' Totals build up across all customers, and the footer prints them as raw
                    ' decimals without currency formatting.
                    vat_total += d("tran_vat_amt")
                    disc_total += d("DTL_DISC_AMT")
                    total_total += d("FOR_TOT_AMT")
                    HTML_Text += "</td><td>" & HtmlText(d("ITEM_DESCR")) & "</td><td>" & HtmlText(d("ITEM_QTY")) & "</td><td class='amount'>" & HtmlText(d("ITEM_PRICE_FOR")) & "</td><td class='amount'>" & HtmlText(d("DTL_DISC_AMT")) & "</td><td class='amount'>" & HtmlText(d("tran_vat_amt")) & "</td><td class='amount'>" & HtmlText(d("FOR_TOT_AMT")) & "</td></tr> "
                    cnt = cnt + 1
                Next
            Next

        Next


        HTML_Text += "<tr>
                          <th>Total</th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th class='amount'>" & disc_total & "</th>
                          <th class='amount'>" & vat_total & "</th>
                          <th class='amount'>" & total_total & "</th>
                      </tr>"


        HTML_Text += " </table>    "


        HTML_Text += "
            </body>
        </html>"

        Dim frmhlp As New frm_html_preview
        frmhlp.WebBrowser1.DocumentText = HTML_Text
        frmhlp.Show()
    End Sub


    ''' <summary>
    ''' Concatenating with "" turns Nothing or DBNull into an empty string before HTML encoding, so
    ''' any field value can be passed in and characters such as &lt; and &amp; show as text in the
    ''' page.
    ''' </summary>
    Private Shared Function HtmlText(ByVal value As Object) As String
        Return System.Net.WebUtility.HtmlEncode("" & value)
    End Function

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub
End Class
