' Builds sales invoice reports for this form: a Crystal Reports invoice listing and two HTML
' summaries shown in a browser preview. Values from the text boxes, the branch combo and the
' status control become SQL parameters. An empty string is turned into NULL on the server, so that
' filter is skipped. get_dataset returns invoice lines plus per-branch invoice payments, and
' btnPrint_Click binds them to the layout chosen by Get_RPT. get_collection_summary returns
' invoice headers plus receipts and invoice payments merged into one payment table, which feed
' Print_Collection_summary_HTML_Report. Both fetches open their own connection; when a query fails
' they show the error and return Nothing.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Web

Public Class frm_dental_sales_report
    Public doc_type As String = "In"
    ''' <summary>
    ''' A4 printer name read from the first Posmaster row at load and made the default printer;
    ''' btnPrint_Click reads the same column again rather than this property.
    ''' </summary>
    Public Property Printer_Name As String
    ''' <summary>
    ''' Both date boxes start at today in GlobalDatedFromat, so the reports cover a single day until
    ''' the user edits them.
    ''' </summary>
    Private Sub frmSalesInvoice_Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)
        ' Posmaster must hold at least one row here, or Rows(0) throws during load; a NULL printer
        ' column becomes an empty string through IsNull.
        Printer_Name = IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("a4_printer_name"), "")
        SetDefaultPrinter(Printer_Name)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the line-level invoice query used by get_dataset: one row per invoice detail line,
    ''' joined to customer, user, optional cargo, freight, terms, batch and sales rep data, with
    ''' lookups for barcode caption, Arabic item description, amount already collected and the RTL
    ''' price. The caller binds the parameters; this text only fixes which filters exist.
    ''' </summary>
    Function Get_Sql() As String
        ' Each optional filter that arrives as an empty string is first set to NULL, so the
        ' ISNULL(@p, column) tests below reduce to column = column and let every row through; e.g.
        ' an empty txt_item_code makes @itemf NULL and the item test matches any line.
        Dim SQL As String = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;if @custfrom='' set @custfrom=null;if @custto='' set @custto=null;if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;"

        ' Default_Currency_Decimal is spliced in as a literal and comes back as the Format column;
        ' qr and arabicnum are returned empty so btnPrint_Click can fill them per row.
        SQL &= " SELECT      SO_IN_HEADER.branch_code,  SO_IN_HEADER.stampdatetime, SO_IN_HEADER.vated_amt, '' AS qr, ISNULL ((SELECT        SUM(amount) AS Expr1   FROM            acc_receipt_voucher_details   WHERE        (collect_from_doc_ref = SO_IN_HEADER.DOC_REF)), 0) AS total_paid,   (SELECT        descr  FROM            SC_BAR_CODE  WHERE        (Bar_code = SO_IN_DETAIL.barcode)) AS barcode_caption, CONVERT(int, " & Default_Currency_Decimal & ") AS Format,  (SELECT        ar_descr  FROM            SC_MAST   WHERE        (code = SO_IN_DETAIL.ITEM_CODE)) AS ITEM_DESCR_AR, N'' AS arabicnum, SO_IN_HEADER.status, SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.ITEM_UNIT, SO_IN_DETAIL.ITEM_FACTOR,  SO_IN_DETAIL.DISC_AMT AS DTL_DISC_AMT, SO_IN_DETAIL.FOR_TOT_AMT, SO_IN_DETAIL.ITEM_PRICE_FOR, SO_IN_HEADER.DOC_REF, SO_IN_HEADER.DOC_DATE, SO_IN_HEADER.CUST_CODE,   SO_IN_HEADER.TEL, SO_IN_HEADER.MOBILE, SO_IN_HEADER.TRAN_AMT, SO_IN_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_IN_DETAIL.ITEM_QTY, SO_IN_DETAIL.ITEM_DESCR,    SO_IN_HEADER.CUST_NAME, SO_IN_HEADER.ADDRESS, SO_IN_HEADER.DOC_TYPE, SO_IN_HEADER.cust_ref, SO_IN_HEADER.LPO_NO, SO_IN_DETAIL.serv, SO_IN_HEADER.ANAL1,   cust_master.fax AS cust_fax, SO_IN_HEADER.Sales_man, SO_IN_HEADER.vat_amt, SO_IN_HEADER.BASE_AMT, SO_IN_DETAIL.vat_amt AS tran_vat_amt,  SO_IN_HEADER.sales_man_name AS [sales_man Name], cust_master.vat_ref, SO_IN_DETAIL.ITEM_PRICE, SO_IN_HEADER.customer_balance AS balance, Sales_Repr.Mobile AS sales_man_mobile,   SO_IN_DETAIL.barcode AS Bar_code, ISNULL(SO_IN_DETAIL.comment, '') AS comment, sc_batch_item_master.batch_ref, sc_batch_item_master.expire_date,(SELECT        TOP (1) CUR_PRICE  FROM            SO_sALES_DETAIL  WHERE        (Price_Code = 'RTL') AND (barcode = SO_IN_DETAIL.barcode)) AS other_price, SO_IN_DETAIL.stampdatetime AS Expr1, ISNULL(SO_IN_DETAIL.package_trn, 0) AS package_trn,   so_in_header_cargo.freight_code, so_in_header_cargo.from_cust_code, so_in_header_cargo.from_cust_mobile, so_in_header_cargo.from_cust_address, so_in_header_cargo.from_country,   so_in_header_cargo.to_cust_code, so_in_header_cargo.to_cust_mobile, so_in_header_cargo.to_cust_address, so_in_header_cargo.to_country, cust_master_1.NAME AS to_cust_name,   sys_freight_master.name AS freight_name, sys_freight_master.address AS freight_address, sys_freight_master.tel1 AS freight_tel1, sys_freight_master.tel2 AS freight_tel2,   sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, SO_IN_DETAIL.total_line_discount, SO_IN_DETAIL.total_cost, SO_IN_DETAIL.vat_mode, SO_IN_DETAIL.total,   SO_IN_DETAIL.local_price, cust_master.EMAIL AS cust_mail, SO_IN_HEADER.lpo_ref, acc_master.acc_name AS payment_acc_name, ISNULL(SO_IN_HEADER.payment_acc_ref, N'0')   AS payment_acc_ref, UserMast.User_Name, UserMast.User_Id FROM            UserMast INNER JOIN   SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN   cust_master INNER JOIN   SO_IN_HEADER AS SO_IN_HEADER ON cust_master.CODE = SO_IN_HEADER.CUST_CODE ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF ON    UserMast.User_Id = SO_IN_HEADER.USR LEFT OUTER JOIN   acc_master ON SO_IN_HEADER.payment_acc_ref = acc_master.acc_ref LEFT OUTER JOIN   sc_doc_terms ON SO_IN_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_IN_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND    SO_IN_HEADER.branch_code = sc_doc_terms.branch_code LEFT OUTER JOIN   cust_master AS cust_master_1 RIGHT OUTER JOIN  sys_freight_master RIGHT OUTER JOIN   so_in_header_cargo ON sys_freight_master.freight_code = so_in_header_cargo.freight_code ON cust_master_1.CODE = so_in_header_cargo.to_cust_code ON   SO_IN_HEADER.DOC_REF = so_in_header_cargo.doc_ref LEFT OUTER JOIN    sc_batch_item_trans LEFT OUTER JOIN   sc_batch_item_master ON sc_batch_item_trans.batch_ref = sc_batch_item_master.batch_ref AND sc_batch_item_trans.item_code = sc_batch_item_master.item_code ON   SO_IN_DETAIL.DOC_REF = sc_batch_item_trans.doc_ref AND SO_IN_DETAIL.TRN = sc_batch_item_trans.tranid LEFT OUTER JOIN   Sales_Repr ON SO_IN_HEADER.Sales_man = Sales_Repr.Code "

        ' The caller binds @codef and @codet to the same text box, so a ref such as IN100 narrows
        ' BETWEEN to that single document. The date text is converted with CONVERT(datetime) on
        ' the server and must be in a form SQL Server accepts. The item test is an exact match on
        ' ITEM_CODE.
        SQL &= " WHERE        (SO_IN_HEADER.DOC_TYPE = @doc_type) And (SO_IN_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_IN_HEADER.DOC_REF) And ISNULL(@codet, SO_IN_HEADER.DOC_REF)) And                           (SO_IN_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_IN_HEADER.DOC_DATE) And ISNULL(CONVERT(datetime, @datet), SO_IN_HEADER.DOC_DATE)) And                           (SO_IN_HEADER.CUST_CODE = ISNULL(@custfrom, SO_IN_HEADER.CUST_CODE)) And (SO_IN_DETAIL.ITEM_CODE = ISNULL(@itemf,SO_IN_DETAIL.ITEM_CODE))    "

        ' Usr_document_status1.Value() goes into the SQL as raw text after IN, so it must already
        ' be a complete list including its own parentheses; the trailing parenthesis only closes
        ' the outer condition.
        SQL &= " And  (SO_IN_HEADER.status In " & Usr_document_status1.Value() & ")"
        SQL &= " And (SO_IN_HEADER.doc_type =@doc_type )"
        ' The branch condition is added only when a branch is selected; @branch_code is bound by
        ' the caller either way, which does no harm when the text does not reference it.
        If cmb_branch.SelectedValue <> "" Then
            SQL &= " And  SO_IN_HEADER.branch_code=@branch_code "
        End If
        ' Ordering by the detail stamp keeps lines in the order they were entered.
        SQL &= " order by SO_IN_DETAIL.stampdatetime "
        Return SQL
    End Function

    ''' <summary>
    ''' Fetches the collection summary data. This is the invoice headers that match the filters, the
    ''' company row, and a payment table built from two sources. No detail table is joined, so the
    ''' item filter does not apply. The sender argument is not read. On failure the error is shown
    ''' and Nothing is returned, which btn_summary_Click checks.
    ''' </summary>
    Public Function get_collection_summary(sender) As DataSet
        Dim ds As DataSet
        Dim doc_ref_str As String
        Dim mycon As SqlConnection = Nothing
        Try
            mycon = GetConnection(60)

            ' Same empty-to-NULL preamble as Get_Sql, so the same parameter set can be bound even
            ' though the item parameters are not referenced below.
            Dim SQL As String = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;if @custfrom='' set @custfrom=null;if @custto='' set @custto=null;if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;"

            ' total_paid sums every receipt voucher line that points at the invoice; the HTML
            ' summary does not read it and recomputes paid amounts from the payment table instead.
            SQL &= "select doc_ref,DOC_DATE,SO_IN_HEADER.DISC_AMT AS HDR_DISC_AMT,BASE_AMT,DOC_TYPE,  SO_IN_HEADER.stampdatetime, SO_IN_HEADER.vated_amt,  ISNULL ((SELECT        SUM(amount) AS Expr1  FROM            acc_receipt_voucher_details   WHERE        (collect_from_doc_ref = SO_IN_HEADER.DOC_REF)), 0) AS total_paid,SO_IN_HEADER.CUST_CODE,SO_IN_HEADER.CUST_NAME,SO_IN_HEADER.vat_amt  from SO_IN_HEADER "
            SQL &= " WHERE        (SO_IN_HEADER.DOC_TYPE = @doc_type) And (SO_IN_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_IN_HEADER.DOC_REF) And ISNULL(@codet, SO_IN_HEADER.DOC_REF)) And                           (SO_IN_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_IN_HEADER.DOC_DATE) And ISNULL(CONVERT(datetime, @datet), SO_IN_HEADER.DOC_DATE)) And                           (SO_IN_HEADER.CUST_CODE = ISNULL(@custfrom, SO_IN_HEADER.CUST_CODE))   "
            SQL &= " And  (SO_IN_HEADER.status In " & Usr_document_status1.Value() & ")"
            If cmb_branch.SelectedValue <> "" Then
                SQL &= " And  SO_IN_HEADER.branch_code=@branch_code "
            End If
            SQL &= " order by SO_IN_HEADER.stampdatetime "
            ' Every filter is bound as a string taken straight from the controls; the server does
            ' the date conversion and the NULL handling.
            Dim SqlCommand As New SqlCommand(SQL, mycon)
            SqlCommand.CommandType = CommandType.Text
            SqlCommand.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            SqlCommand.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)
            SqlCommand.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            SqlCommand.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            SqlCommand.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            SqlCommand.Parameters.AddWithValue("@codet", txtDocRefFrom.Text)
            SqlCommand.Parameters.AddWithValue("@doc_type", doc_type)
            SqlCommand.Parameters.AddWithValue("@itemf", txt_item_code.Text)
            SqlCommand.Parameters.AddWithValue("@itemt", txt_item_code.Text)
            SqlCommand.Parameters.AddWithValue("@branch_code", IsNull(cmb_branch.SelectedValue, ""))

            Dim SqlDtAdp As New SqlDataAdapter
            SqlDtAdp.SelectCommand = SqlCommand
            ds = New DataSet
            ' The invoice headers must be table 0: the loop at 78 and the HTML summary both read
            ' ds.Tables(0).
            SqlDtAdp.Fill(ds, "Sales_Invoice_report")

            SqlCommand = New SqlCommand("Select * from company_master", mycon)
            SqlCommand.CommandType = CommandType.Text
            SqlDtAdp = New SqlDataAdapter(SqlCommand)
            SqlDtAdp.Fill(ds, "COMPANY_MASTER")

            ' Builds a quoted, comma-separated list of the fetched doc refs for the IN clauses
            ' below, doubling any single quote so each stays a valid SQL literal; e.g. refs A1 and
            ' B'2 become 'A1','B''2'.
            For Each dr As DataRow In ds.Tables(0).Rows
                If IsNothing(doc_ref_str) Then
                    doc_ref_str = "'" & dr("doc_ref").ToString().Replace("'", "''") & "'"
                Else
                    doc_ref_str = doc_ref_str & ",'" & dr("doc_ref").ToString().Replace("'", "''") & "'"
                End If

            Next
            ' With no invoices the list becomes '' so the IN clause is still valid SQL instead of
            ' an empty IN ().
            If IsNothing(doc_ref_str) Then
                doc_ref_str = "''"
            End If
            ' Receipt vouchers count only when their header status is 'P'; each detail line
            ' contributes its amount against the invoice ref it collects from.
            SQL = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                                     acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
            where acc_receipt_voucher_header.STATUS='P' and acc_receipt_voucher_details.collect_from_doc_ref in (" & doc_ref_str & ")  ;"
            SqlCommand = New SqlCommand(SQL, mycon)
            SqlCommand.CommandType = CommandType.Text
            SqlDtAdp = New SqlDataAdapter(SqlCommand)
            SqlDtAdp.Fill(ds, "payment")

            ' Invoice-level payments are aliased to the same column names as the receipt query:
            ' doc_ref becomes collect_from_doc_ref, payment_class becomes pay_mode, and the
            ' account name becomes method_name. Because the names match, the second Fill appends
            ' its rows to the existing payment table instead of adding new columns.
            SQL = "select doc_date,doc_ref as collect_from_doc_ref,id as doc_ref,payment_class as pay_mode ,
(select acc_name from acc_master where acc_master.acc_ref=cl_sales_invoice_payment.payment_acc_ref) as method_name,'' as bank_name ,'' as ref_no ,doc_date as ref_date,amount as doc_tran_amt,amount   from cl_sales_invoice_payment where  cl_sales_invoice_payment.doc_ref in (" & doc_ref_str & ")  ;"
            SqlCommand = New SqlCommand(SQL, mycon)
            SqlCommand.CommandType = CommandType.Text
            SqlDtAdp = New SqlDataAdapter(SqlCommand)
            SqlDtAdp.Fill(ds, "payment")


            ' Clears the connection pools before closing; the Finally block disposes the
            ' connection again, and a second Dispose has no further effect.
            If Not IsNothing(mycon) Then
                If mycon.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    mycon.Close()
                End If
                mycon.Dispose()
            End If
            SqlCommand.Dispose()
            Return ds
        Catch ex As System.Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If Not IsNothing(mycon) Then
                mycon.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Fetches the data for the Crystal invoice report. This is the invoice lines from Get_Sql, the
    ''' company row, and multi_payment rows from cl_sales_invoice_payment for the same invoices.
    ''' sender must expose a Name property, which is read late-bound. Errors are shown and Nothing
    ''' is returned.
    ''' </summary>
    Public Function get_dataset(sender) As DataSet
        Dim ds As DataSet
        Dim doc_ref_str As String
        Dim mycon As SqlConnection = Nothing
        Try
            mycon = GetConnection(60)

            ' Only the three report buttons keep the date range. Any other sender clears both date
            ' boxes on screen, which turns the dates into NULL and removes the date filter. A call
            ' from another control therefore returns matching invoices from any date.
            Select Case sender.name
                Case "btnPrint", "btn_summary", "btn_collection_summary"
                Case Else
                    MaskedTextBox1.Text = ""
                    MaskedTextBox2.Text = ""
            End Select

            Dim SQL As String
            SQL = Get_Sql()

            Dim SqlCommand As New SqlCommand(SQL, mycon)
            SqlCommand.CommandType = CommandType.Text
            SqlCommand.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            SqlCommand.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)
            SqlCommand.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            SqlCommand.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            SqlCommand.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            SqlCommand.Parameters.AddWithValue("@codet", txtDocRefFrom.Text)
            SqlCommand.Parameters.AddWithValue("@doc_type", doc_type)
            SqlCommand.Parameters.AddWithValue("@itemf", txt_item_code.Text)
            SqlCommand.Parameters.AddWithValue("@itemt", txt_item_code.Text)
            SqlCommand.Parameters.AddWithValue("@branch_code", IsNull(cmb_branch.SelectedValue, ""))

            Dim SqlDtAdp As New SqlDataAdapter
            SqlDtAdp.SelectCommand = SqlCommand
            ds = New DataSet
            SqlDtAdp.Fill(ds, "Sales_Invoice_report")

            SqlCommand = New SqlCommand("Select * from company_master", mycon)
            SqlCommand.CommandType = CommandType.Text
            SqlDtAdp = New SqlDataAdapter(SqlCommand)
            SqlDtAdp.Fill(ds, "COMPANY_MASTER")

            ' First pass lists the bare doc refs, quoted and escaped the same way as in
            ' get_collection_summary.
            For Each dr As DataRow In ds.Tables(0).Rows
                If IsNothing(doc_ref_str) Then
                    doc_ref_str = "'" & dr("doc_ref").ToString().Replace("'", "''") & "'"
                Else
                    doc_ref_str = doc_ref_str & ",'" & dr("doc_ref").ToString().Replace("'", "''") & "'"
                End If

            Next
            If IsNothing(doc_ref_str) Then
                doc_ref_str = "''"
            End If

            Dim str As String
            ' Second pass appends doc_ref-branch_code keys to the same list, the form the payment
            ' query tests at 196; e.g. document IN100 in branch 01 adds 'IN100-01'.
            For Each dr As DataRow In ds.Tables(0).Rows
                str = dr("doc_ref") & "-" & dr("branch_code")

                If IsNothing(doc_ref_str) Then
                    doc_ref_str = "'" & str.Replace("'", "''") & "'"
                Else
                    doc_ref_str = doc_ref_str & ",'" & str.Replace("'", "''") & "'"
                End If

            Next
            If IsNothing(doc_ref_str) Then
                doc_ref_str = "''"
            End If

            SQL = "SELECT  cl_sales_invoice_payment.id, cl_sales_invoice_payment.doc_ref, cl_sales_invoice_payment.branch_code, 
                  cl_sales_invoice_payment.amount, cl_sales_invoice_payment.payment_code, cl_sales_invoice_payment.payment_class, cl_sales_invoice_payment.payment_acc_ref, cl_sales_invoice_payment.cheque_ref, 
                  cl_sales_invoice_payment.cheque_date, cl_sales_invoice_payment.bank_name, cl_sales_invoice_payment.tran_type, cl_sales_invoice_payment.user_code, cl_sales_invoice_payment.pos_id, 
                  cl_sales_invoice_payment.stampdatetime, acc_master.acc_name, UserMast.User_Name
FROM     cl_sales_invoice_payment INNER JOIN
                  UserMast ON cl_sales_invoice_payment.user_code = UserMast.User_Id LEFT OUTER JOIN
                  acc_master ON cl_sales_invoice_payment.payment_acc_ref = acc_master.acc_ref  "
            ' Payments are matched on document and branch together, so the same doc ref issued in
            ' another branch is not picked up.
            SQL &= " where  (cl_sales_invoice_payment.doc_ref + '-' +  cl_sales_invoice_payment.branch_code)   in (" & doc_ref_str & ")  ;"
            SqlCommand = New SqlCommand(SQL, mycon)
            SqlCommand.CommandType = CommandType.Text
            SqlDtAdp = New SqlDataAdapter(SqlCommand)
            SqlDtAdp.Fill(ds, "multi_payment")


            ' Same connection cleanup as in get_collection_summary.
            If Not IsNothing(mycon) Then
                If mycon.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    mycon.Close()
                End If
                mycon.Dispose()
            End If
            SqlCommand.Dispose()
            Return ds
        Catch ex As System.Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If Not IsNothing(mycon) Then
                mycon.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Picks the invoice layout: when default_language_master_id is not 1 it looks for the Arabic
    ''' .rpt under the configured report path, otherwise the English one. If the chosen file is
    ''' missing, both branches fall back to the compiled SalesInvoice_Report_dental_en report, so a
    ''' missing Arabic file yields the English layout.
    ''' </summary>
    Public Function Get_RPT() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim report_location As String
        Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument

        If default_language_master_id <> 1 Then

            report_location = mycon.con.Report_Path & "\SalesInvoice_Report_dental_ar.rpt"
            If File.Exists(report_location) = False Then
                report = New SalesInvoice_Report_dental_en
            Else
                report.Load(report_location, OpenReportMethod.OpenReportByDefault)
            End If
        Else
            report_location = mycon.con.Report_Path & "\SalesInvoice_Report_dental_en.rpt"
            If File.Exists(report_location) = False Then
                report = New SalesInvoice_Report_dental_en
            Else
                report.Load(report_location, OpenReportMethod.OpenReportByDefault)

            End If
        End If
        Return report
    End Function
    ''' <summary>
    ''' When the caller sets this, btnPrint_Click sends the report straight to the A4 printer and
    ''' disposes it instead of showing the viewer.
    ''' </summary>
    Public Property AutoPrint As Boolean = False
    ''' <summary>
    ''' Builds the invoice report from get_dataset, fills the computed columns and binds the tables
    ''' to the report and its subreports. It then sets the parameters and exports, prints or shows
    ''' the report, depending on ExportMode and AutoPrint. Any exception, including one raised by a
    ''' Nothing dataset after a failed fetch, ends in the message box at 327.
    ''' </summary>
    Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            Dim ds As DataSet = get_dataset(sender)
            ds.Tables(0).DefaultView.Sort = "doc_date,doc_ref"
            ' Each invoice line gets its QR data from SetQR using the company name and VAT ref.
            ' arabicnum receives NumericToLiteral.Convert of base_amt, with NULL taken as 0.
            For Each dr As DataRow In ds.Tables("Sales_Invoice_report").Rows
                LanriDex.SolviLorQR.SetQR(dr, LanriDex.SolviLorQR.Bill_Type.BackOffice, Old_Program.frmfirst.lbl_companyname.Text, Company_Vat_Ref)
                dr.Item("arabicnum") = NumericToLiteral.Convert(IsNull(dr.Item("base_amt"), 0), False, "", "")

            Next
            ' Accepting changes marks the edited rows as unchanged before the dataset is handed to
            ' the report.
            ds.AcceptChanges()

            Dim report_viewer As New frmReports_Viewer
            Dim report As ReportDocument = Get_RPT()
            report.SetDataSource(ds)

            ' Every subreport is first bound to the whole dataset; the payment binding below then
            ' targets specific tables.
            For d As Integer = 0 To report.Subreports.Count - 1
                report.Subreports(d).SetDataSource(ds)
            Next
            ' Errors here are swallowed, so a layout without a payment subreport or payment table
            ' still goes on to print.
            Try
                For I As Integer = 0 To report.Subreports.Count - 1
                    If report.Subreports(I).Name = "payment" Then
                        report.Subreports(I).Database.Tables("payment").SetDataSource(ds.Tables("payment"))
                    End If

                Next
                report.Database.Tables("payment").SetDataSource(ds.Tables("payment"))
            Catch ex As System.Exception
            End Try
            ' Extra tables are bound by business type; for Dental_Cinic the multi_payment table
            ' filled by get_dataset feeds the report table of the same name.
            Select Case Business_type
                Case LanriDex.LanriDex.BusinessType.Optical
                    report.Database.Tables("optical").SetDataSource(ds.Tables("optical"))
                    For I As Integer = 0 To report.Subreports.Count - 1
                        If report.Subreports(I).Name = "optical_details" Then
                            report.Subreports(I).SetDataSource(ds.Tables("optical"))
                        End If

                    Next
                Case LanriDex.LanriDex.BusinessType.Jewellery
                    report.Database.Tables("jewelery_details").SetDataSource(ds.Tables("jewelery_details"))
                Case LanriDex.LanriDex.BusinessType.Dental_Cinic
                    report.Database.Tables("multi_payment").SetDataSource(ds.Tables("multi_payment"))
            End Select
            ' The header parameter follows the same language test as Get_RPT, so the title matches
            ' the layout language.
            If default_language_master_id <> 1 Then
                report.SetParameterValue("header", "فاتورة بيع")
            Else
                report.SetParameterValue("header", "Sales Invoice")
            End If
            report.SetParameterValue("curr", Default_Currency_Decimal)
            ' username falls back to an empty string when user_name is Nothing, while user always
            ' gets usr_id and user_name joined by a dash.
            If Not IsNothing(user_name) Then
                report.SetParameterValue("username", user_name)
            Else
                report.SetParameterValue("username", "")
            End If
            report.SetParameterValue("user", usr_id & " - " & user_name)

            ' In export mode the report is rendered to PDF and the stream is handed to ReadFully;
            ' the viewer is discarded without being shown.
            If ExportMode Then
                Dim stream As System.IO.Stream
                stream = report.ExportToStream(ExportFormatType.PortableDocFormat)
                ReadFully(stream)
                report_viewer.Dispose()
                Exit Sub
            End If

            report_viewer.CrystalReportViewer1.ReportSource = report
            If AutoPrint Then
                ' The printer name is read again from the first Posmaster row; one copy is
                ' requested and the page settings carry the printer name.
                Dim pos_printer_name As Object = IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("a4_printer_name"), "")
                Dim MyPrinterSettings As New System.Drawing.Printing.PrinterSettings()
                MyPrinterSettings.Copies = 1

                Dim MyPageSettings As New System.Drawing.Printing.PageSettings(MyPrinterSettings)
                MyPageSettings.PrinterSettings.PrinterName = pos_printer_name
                ' Finally releases the viewer and the report even when printing fails, since
                ' nothing is shown to the user in this mode.
                Try
                    report.PrintToPrinter(MyPrinterSettings, MyPageSettings, False)
                Finally
                    report_viewer.Dispose()
                    report.Close()
                    report.Dispose()
                End Try
            Else
                ' The viewer is shown modelessly, so this form stays usable while the report is
                ' open.
                report_viewer.Show()
            End If

        Catch ex As System.Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefFrom.DoubleClick
        Dim F As New FrmHelp
        ' The lookup lists distinct doc refs of the current doc_type. On OK, the first grid cell
        ' is written to whichever control is active, normally this text box right after the
        ' double-click.
        F.PosHelp("Select distinct doc_ref,cust_name from SO_IN_HEADER WHERE DOC_TYPE='" & doc_type & "'", FrmHelp.Tables.SO_IN_HEADER, "doc_type", doc_type, 1, New String() {"doc_ref", "cust_name"})
        If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.ActiveControl.Text = F.DataGridRow.Cells.Item(0).Value
        Else

            F.Close()
        End If
    End Sub


    Private Sub txtCust_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txtCust_CodeFrom.TextChanged

    End Sub

    ''' <summary>
    ''' Only the picked customer code is used as a filter; the name is copied for display.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim F As New Cus_List_Help
        If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCust_CodeFrom.Text = F.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = F.Selected_Customer.Cells("Name").Value
        End If
    End Sub

    ''' <summary>
    ''' The picked item code filters invoice lines in Get_Sql by exact match; the collection summary
    ''' query does not use it.
    ''' </summary>
    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        Dim FRM As New Items_HelpBarcode(True, Nothing, False)
        FRM.Find_Item_Master = True
        FRM.Default_Price_List_code = Default_Price_List_code
        FRM.BringToFront()
        FRM.TXTFIND.Focus()
        If FRM.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_item_code.Text = FRM.DataGridView1.CurrentRow.Cells("code").Value
            txt_item_name.Text = FRM.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub


    ''' <summary>
    ''' Exits quietly when the fetch failed, because get_collection_summary has already shown the
    ''' error.
    ''' </summary>
    Sub btn_summary_Click(sender As Object, e As EventArgs) Handles btn_summary.Click
        Dim ds As DataSet = get_collection_summary(sender)
        If IsNothing(ds) Then Exit Sub
        Print_Collection_summary_HTML_Report(ds)

    End Sub
    ''' <summary>
    ''' Renders one HTML row per invoice with these columns: amount before VAT, discount, VAT, net,
    ''' paid amounts by payment mode and balance. A totals row follows, and the page is shown in
    ''' frm_html_preview. The heading uses the company name from COMPANY_MASTER and the raw text of
    ''' the date boxes.
    ''' </summary>
    Sub Print_Collection_summary_HTML_Report(ByVal e As DataSet)
        Dim cust_name As String
        Dim MyStringBuilder As String = ""


        ' cust_name holds the company name here; Rows(0) requires company_master to return at
        ' least one row.
        cust_name = HtmlText(e.Tables("COMPANY_MASTER").Rows(0)("NAME"))
        Dim from_date As String = HtmlText(MaskedTextBox1.Text)
        Dim to_date As String = HtmlText(MaskedTextBox2.Text)
        Dim txt As String = "Sales Invoice Summary"
        MyStringBuilder &= "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=" & Chr(34) & "X-UA-Compatible" & Chr(34) & " content=" & Chr(34) & "IE=edge,chrome=1" & Chr(34) & ">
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


                    <h1>" & cust_name & "</h1>
                    <h1>" & txt & "</h1>
                   <div> <h4> From Date " & from_date & "</h4>
                    <h4> To Date " & to_date & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        MyStringBuilder &= " <table id='orders' > 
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
        Dim _total As Double = 0
        Dim hdr_disc_total As Double = 0
        Dim vatamt_total As Double = 0
        Dim base_amt_total As Double = 0
        Dim total_paid_total As Double = 0
        Dim balance_total As Double = 0
        Dim cash_total As Double = 0
        Dim cheques_total As Double = 0
        Dim transfer_total As Double = 0
        Dim credit_card_total As Double = 0
        Dim insurance_total As Double = 0
        Dim i As Integer = 0

        Dim DV As DataView = e.Tables(0).DefaultView


        ' ToTable(True, ...) keeps distinct combinations of the listed columns, so each invoice
        ' appears once even if the source held repeated rows.
        Dim dt2 As DataTable = DV.ToTable(True, "doc_ref", "HDR_DISC_AMT", "vat_amt", "BASE_AMT", "DOC_TYPE", "total_paid", "doc_date", "cust_code", "CUST_NAME")

        Dim hdr_disc_amt As Double
        Dim vat_amt As Double
        Dim base_amt As Double
        Dim doc_ref As String
        Dim cash As Double
        Dim cheques As Double
        Dim Transfer As Double
        Dim credit_card As Double

        Dim insurance As Double
        ' Sorting the view and then copying it with ToTable is what makes the rows come out by
        ' date, then by ref.
        dt2.DefaultView.Sort = "doc_date,doc_ref"
        For Each dr2 As DataRow In dt2.DefaultView.ToTable().Rows
            i = i + 1
            ' The ref is quote-doubled because it goes inside the Compute filter strings below;
            ' the display cells use the raw value.
            doc_ref = dr2("doc_ref").ToString().Replace("'", "''")
            hdr_disc_amt = IsNull(dr2("HDR_DISC_AMT"), 0)
            vat_amt = IsNull(dr2("vat_amt"), 0)
            base_amt = IsNull(dr2("BASE_AMT"), 0)
            ' Each payment mode is summed from the merged payment table by exact pay_mode text.
            ' Compute returns DBNull when no row matches, and IsNull turns that into 0. Rows with
            ' any other pay_mode fall into no column and are left out of the paid total.
            cash = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cash' and collect_from_doc_ref='" & doc_ref & "'"), 0)
            cheques = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cheques'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            Transfer = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Transfer'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            credit_card = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Credit Card'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            insurance = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Insurance'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            ' Row ids are numbered from 1, and the balance cell gets a matching balance id, so
            ' each row and its balance can be addressed individually in the page.
            MyStringBuilder = MyStringBuilder & "<tr id='row" & i & "'>"
            MyStringBuilder = MyStringBuilder & "<td>" & HtmlText(dr2("doc_ref")) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td>" & HtmlText(dr2("doc_date")) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td>" & HtmlText(dr2("cust_code")) & "/" & HtmlText(dr2("CUST_NAME")) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td>" & HtmlText(dr2("DOC_TYPE")) & "</td> "
            ' Amount before VAT is derived as net minus VAT plus header discount; e.g. base 115,
            ' VAT 15, discount 10 gives 110.
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(base_amt - vat_amt + hdr_disc_amt, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(hdr_disc_amt, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(vat_amt, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(base_amt, False) & "</td> "
            ' Paid is the sum of the five mode columns, not the query's total_paid, and balance is
            ' net minus paid; e.g. net 115 with cash 50 and card 30 gives paid 80 and balance 35.
            Dim total_pay As Double = cash + cheques + Transfer + insurance + credit_card
            Dim balance_calc As Double = base_amt - total_pay
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(total_pay, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(cash, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(cheques, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(Transfer, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(credit_card, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(insurance, False) & "</td> "
            MyStringBuilder = MyStringBuilder & "<td id='balance" & i & "' class='amount'>" & Currency(balance_calc, False) & "</td> "
            MyStringBuilder &= "</tr>"
            ' The running totals add exactly the values written to each cell, so the totals row
            ' equals the column sums.
            _total = _total + (base_amt - vat_amt + hdr_disc_amt)
            hdr_disc_total = hdr_disc_total + hdr_disc_amt
            vatamt_total = vatamt_total + vat_amt
            base_amt_total = base_amt_total + base_amt
            total_paid_total = total_paid_total + total_pay
            cash_total = cash_total + cash
            cheques_total = cheques_total + cheques
            transfer_total = transfer_total + Transfer
            credit_card_total = credit_card_total + credit_card
            insurance_total = insurance_total + insurance
            balance_total = balance_total + balance_calc

        Next
        ' The totals row leaves three cells empty so its fifteen cells line up with the fifteen
        ' header columns.
        MyStringBuilder &= "<tr>"
        MyStringBuilder &= "<td>Total</td> "
        MyStringBuilder &= "<td></td> "
        MyStringBuilder &= "<td></td> "
        MyStringBuilder &= "<td></td> "


        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(hdr_disc_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(vatamt_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(base_amt_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(total_paid_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(cash_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(cheques_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(transfer_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(credit_card_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(insurance_total, False) & "</td> "
        MyStringBuilder = MyStringBuilder & "<td class='amount'>" & Currency(balance_total, False) & "</td> "
        MyStringBuilder &= "</tr>"

        MyStringBuilder &= " </table> "


        MyStringBuilder &= "
            </body>
        </html>"
        Dim F As New frm_html_preview
        ' The preview's action button is shown with the Hide Zero Balance caption; its behaviour
        ' lives in frm_html_preview.
        F.btn_action.Visible = True
        F.btn_action.Text = "Hide Zero Balance"
        F.WebBrowser1.DocumentText = MyStringBuilder
        If F.WebBrowser1.Document IsNot Nothing Then F.WebBrowser1.Document.Window.Size = New System.Drawing.Size(80, 80)
        F.Show()
    End Sub
    ''' <summary>
    ''' Renders the invoice lines grouped by customer, then by document. Each customer gets a
    ''' full-width row, and each document's lines follow with the ref and date in a cell spanning
    ''' all of them. The page ends with totals for discount, VAT and line total. It expects the
    ''' line-level columns produced by Get_Sql.
    ''' </summary>
    Sub Print_HTML_Report(ByVal e As DataSet)
        Dim cust_name As String
        Dim MyStringBuilder As String = ""


        cust_name = HtmlText(e.Tables("COMPANY_MASTER").Rows(0)("NAME"))
        Dim from_date As String = HtmlText(MaskedTextBox1.Text)
        Dim to_date As String = HtmlText(MaskedTextBox2.Text)
        Dim txt As String = "Item Sales Document Summary"
        MyStringBuilder &= "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=" & Chr(34) & "X-UA-Compatible" & Chr(34) & " content=" & Chr(34) & "IE=edge,chrome=1" & Chr(34) & ">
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


                    <h1>" & cust_name & "</h1>
                    <h1>" & txt & "</h1>
                   <div> <h4> From Date " & from_date & "</h4>
                    <h4> To Date " & to_date & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        MyStringBuilder &= " <table id='orders' > 
            <tr>
                <th>Document Header</th>
                <th>Description</th>
                <th>Qty</th>
                <th class='amount'>Price</th>
                <th class='amount'>Discount</th>
                <th class='amount'>Vat Amt</th>
                <th class='amount'>Total</th>
                        </tr>"
        Dim DV As DataView = e.Tables(0).DefaultView
        ' Distinct customer code and name pairs drive the outer grouping.
        Dim dt1 As DataTable = DV.ToTable(True, "CUST_CODE", "CUST_NAME")
        Dim HDR_disc_total, disc_total, total_total As Decimal
        For Each dr As DataRow In dt1.Rows
            Dim cust As String
            cust = dr("CUST_CODE")
            MyStringBuilder = vbCrLf & MyStringBuilder & " <td class='cust_group' colspan = '7' >" & HtmlText(cust) & "  " & HtmlText(dr("CUST_NAME")) & "</td>"

            ' The view filter is replaced at each level. It is first set by customer to list that
            ' customer's documents, then by doc ref to list one document's lines. When the method
            ' ends it is left on the last document.
            e.Tables(0).DefaultView.RowFilter = "cust_code='" & cust & "'"

            Dim dt2 As DataTable = e.Tables(0).DefaultView.ToTable(True, "doc_ref", "DOC_DATE")
            For Each dr2 As DataRow In dt2.Rows


                e.Tables(0).DefaultView.RowFilter = "doc_ref='" & dr2("doc_ref") & "'"
                Dim i As Integer = 0
                Dim doc_ref As String = dr2("doc_ref")
                ' row_count sets the rowspan of the document cell; e.g. a document with 3 lines
                ' gets rowspan 3 on its first line, and the next two lines add only their item
                ' cells.
                Dim row_count As Integer = e.Tables(0).DefaultView.ToTable.Select("doc_ref='" & doc_ref & "'").Length

                For Each dr3 As DataRow In e.Tables(0).DefaultView.ToTable.Rows

                    If i = 0 Then
                        MyStringBuilder = MyStringBuilder & "<tr><td rowspan = '" & row_count & "'><p>" & HtmlText(dr2("doc_ref")) & " </p><p>" & HtmlText(dr2("DOC_DATE")) & "</p>"
                    End If
                    ' HDR_disc_total accumulates vat_amt, which Get_Sql takes from the header (the
                    ' line VAT is tran_vat_amt), and the totals row prints it under Vat Amt. These
                    ' three columns must be non-NULL for the additions to succeed.
                    HDR_disc_total = HDR_disc_total + dr3("vat_amt")
                    disc_total = disc_total + dr3("DTL_DISC_AMT")
                    total_total = total_total + dr3("FOR_TOT_AMT")
                    MyStringBuilder = MyStringBuilder & "</td><td>" & HtmlText(dr3("ITEM_DESCR")) & "</td><td>" & HtmlText(dr3("ITEM_QTY")) & "</td><td class='amount'>" & HtmlText(dr3("ITEM_PRICE_FOR")) & "</td><td class='amount'>" & HtmlText(dr3("DTL_DISC_AMT")) & "</td><td class='amount'>" & HtmlText(dr3("vat_amt")) & "</td><td class='amount'>" & HtmlText(dr3("FOR_TOT_AMT")) & "</td></tr> "

                    i = i + 1
                Next

            Next


        Next
        ' The totals are written as raw Decimal text, without the Currency formatting used in the
        ' collection summary.
        MyStringBuilder = MyStringBuilder & "<tr>
                          <th>Total</th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th class='amount'>" & disc_total & "</th>
                          <th class='amount'>" & HDR_disc_total & "</th>
                          <th class='amount'>" & total_total & "</th>
                      </tr>"

        MyStringBuilder &= " </table>    "


        MyStringBuilder &= "
            </body>
        </html>"
        Dim F As New frm_html_preview
        F.WebBrowser1.DocumentText = MyStringBuilder
        F.Show()
    End Sub

    ''' <summary>
    ''' Returns an empty string for Nothing or DBNull and HTML-encodes everything else after CStr;
    ''' e.g. A&amp;B becomes A&amp;amp;B, so database text cannot break the page markup.
    ''' </summary>
    Private Function HtmlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then
            Return ""
        End If
        Return System.Net.WebUtility.HtmlEncode(CStr(value))
    End Function

End Class
