' Builds the credit-note report screen: it reads document, date, customer, item, branch and status
' filters from the form and loads matching sales-document headers and lines, payments and
' business-type extras into a DataSet. Each loader opens its own connection and reads the filter
' controls directly, so the controls are the only shared state. btnPrint_Click asks Get_RPT for a
' Crystal report and checks whether the report has an SO_IN_HEADER table. It then takes its data
' from getNewDataset or get_dataset, fills QR and amount-in-words fields row by row, binds the
' data and parameters, and exports, prints or opens a viewer. btn_summary_Click instead runs
' get_collection_summary and renders the result as an HTML table per document in a browser form.
Imports LanriDex.LanriDex
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Public Class frm_creditNote_reports

    ''' <summary>
    ''' Both date boxes start at today, so a report run without editing them covers only the current
    ''' day. The A4 printer read here becomes the default printer before any report is printed.
    ''' </summary>
    Private Sub frmSalesInvoice_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)
        ' Reads the first Posmaster row, so that table must hold at least one row or the form
        ' fails to load; a DBNull printer name becomes an empty string.
        Printer_Name = IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("a4_printer_name"), "")
        SetDefaultPrinter(Printer_Name)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Public Function Get_Sql() As String
        Dim sql As String
        ' Empty text parameters are turned into SQL NULL so that the ISNULL(param, column) tests
        ' in the WHERE clause fall back to the column itself and that filter drops out.
        sql = "if @codef='' set @codef=null;" & _
                "if @codet='' set @codet=null;" & _
                "if @datef='' set @datef=null;" & _
                "if @datet='' set @datet=null;" & _
                "if @custfrom='' set @custfrom=null;" & _
                "if @custto='' set @custto=null;" & _
                "if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;"



        ' Returns one row per detail line with header, customer, cargo, batch, terms and user
        ' columns repeated. qr and arabicnum are empty placeholders that btnPrint_Click fills per
        ' row, total_paid sums receipt details collected against the document, Format carries the
        ' currency decimals as an int, and fromDocDate is the date of the document named in
        ' lpo_ref. Header, detail, customer and user are inner joins, so a line lacking any of
        ' them is dropped; the remaining tables are outer joined and give NULLs when absent.
        sql = sql & " SELECT so_in_detail.taxHeaderID,so_in_detail.taxList,so_in_detail.taxPercentage,so_in_detail.taxValues,so_in_detail.vatCategory,SO_IN_DETAIL.from_doc_ref, SO_IN_HEADER.address_code,   SO_IN_DETAIL.LINE_TYPE, SO_IN_HEADER.branch_code,  SO_IN_HEADER.stampdatetime, SO_IN_HEADER.vated_amt, '' AS qr, ISNULL " & _
                  "((SELECT        SUM(amount) AS Expr1   FROM            acc_receipt_voucher_details   WHERE        (collect_from_doc_ref = SO_IN_HEADER.DOC_REF)), 0) AS total_paid,   " & _
                 "(SELECT        descr  FROM            SC_BAR_CODE  WHERE        (Bar_code = SO_IN_DETAIL.barcode)) AS barcode_caption, CONVERT(int, " & Code.Default_Currency_Decimal & ") AS Format,  " & _
                 "(SELECT        ar_descr  FROM            SC_MAST   WHERE        (code = SO_IN_DETAIL.ITEM_CODE)) AS ITEM_DESCR_AR, N'' AS arabicnum, SO_IN_HEADER.status, SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.ITEM_UNIT, SO_IN_DETAIL.ITEM_FACTOR,  " & _
"SO_IN_DETAIL.DISC_AMT AS DTL_DISC_AMT, SO_IN_DETAIL.FOR_TOT_AMT, SO_IN_DETAIL.ITEM_PRICE_FOR, SO_IN_HEADER.DOC_REF, SO_IN_HEADER.DOC_DATE, SO_IN_HEADER.CUST_CODE,   cust_master.TEL, cust_master.MOBILE, SO_IN_HEADER.TRAN_AMT, SO_IN_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_IN_DETAIL.ITEM_QTY, SO_IN_DETAIL.ITEM_DESCR,    cust_master.NAME as CUST_NAME, SO_IN_HEADER.ADDRESS, SO_IN_HEADER.DOC_TYPE, SO_IN_HEADER.cust_ref, SO_IN_HEADER.LPO_NO, SO_IN_DETAIL.serv, SO_IN_HEADER.ANAL1, " & _
  "  cust_master.fax AS cust_fax, SO_IN_HEADER.Sales_man, SO_IN_HEADER.vat_amt, SO_IN_HEADER.BASE_AMT, SO_IN_DETAIL.vat_amt AS tran_vat_amt, " & _
  " SO_IN_HEADER.sales_man_name AS [sales_man Name], cust_master.vat_ref, SO_IN_DETAIL.ITEM_PRICE, SO_IN_HEADER.customer_balance AS balance, Sales_Repr.Mobile AS sales_man_mobile, " & _
  "  SO_IN_DETAIL.barcode AS Bar_code, ISNULL(SO_IN_DETAIL.comment, '') AS comment, sc_batch_item_master.batch_ref, sc_batch_item_master.expire_date,(SELECT  TOP (1) CUR_PRICE  FROM            SO_sALES_DETAIL  WHERE        (Price_Code = 'RTL') AND (barcode = SO_IN_DETAIL.barcode)) AS other_price, SO_IN_DETAIL.stampdatetime AS Expr1, ISNULL(SO_IN_DETAIL.package_trn, 0) AS package_trn,   so_in_header_cargo.freight_code, so_in_header_cargo.from_cust_code, so_in_header_cargo.from_cust_mobile," & _
  " so_in_header_cargo.from_cust_address, so_in_header_cargo.from_country, " & _
  "  so_in_header_cargo.to_cust_code, so_in_header_cargo.to_cust_mobile, so_in_header_cargo.to_cust_address, so_in_header_cargo.to_country, cust_master_1.NAME AS to_cust_name,  " & _
" sys_freight_master.name AS freight_name, sys_freight_master.address AS freight_address, sys_freight_master.tel1 AS freight_tel1, sys_freight_master.tel2 AS freight_tel2, " & _
"  sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, SO_IN_DETAIL.total_line_discount, SO_IN_DETAIL.total_cost, SO_IN_DETAIL.vat_mode, SO_IN_DETAIL.total, " & _
"  SO_IN_DETAIL.local_price, cust_master.EMAIL AS cust_mail, SO_IN_HEADER.lpo_ref, acc_master.acc_name AS payment_acc_name, ISNULL(SO_IN_HEADER.payment_acc_ref, N'0')   AS payment_acc_ref, UserMast.User_Name, UserMast.User_Id,(select doc_date from so_in_header so_in_header_2 where so_in_header_2.doc_ref=SO_IN_HEADER.lpo_ref) fromDocDate" & _
" FROM            UserMast INNER JOIN   SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN   cust_master INNER JOIN   SO_IN_HEADER AS SO_IN_HEADER ON cust_master.CODE = SO_IN_HEADER.CUST_CODE ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF ON    UserMast.User_Id = SO_IN_HEADER.USR LEFT OUTER JOIN   acc_master ON SO_IN_HEADER.payment_acc_ref = acc_master.acc_ref LEFT OUTER JOIN   sc_doc_terms ON SO_IN_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_IN_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND " & _
"   SO_IN_HEADER.branch_code = sc_doc_terms.branch_code LEFT OUTER JOIN   cust_master AS cust_master_1 RIGHT OUTER JOIN  sys_freight_master RIGHT OUTER JOIN   so_in_header_cargo ON sys_freight_master.freight_code = so_in_header_cargo.freight_code ON cust_master_1.CODE = so_in_header_cargo.to_cust_code ON   SO_IN_HEADER.DOC_REF = so_in_header_cargo.doc_ref LEFT OUTER JOIN    sc_batch_item_trans LEFT OUTER JOIN   sc_batch_item_master ON sc_batch_item_trans.batch_ref = sc_batch_item_master.batch_ref AND sc_batch_item_trans.item_code = sc_batch_item_master.item_code ON   SO_IN_DETAIL.DOC_REF = sc_batch_item_trans.doc_ref AND SO_IN_DETAIL.TRN = sc_batch_item_trans.tranid LEFT OUTER JOIN   Sales_Repr ON SO_IN_HEADER.Sales_man = Sales_Repr.Code  "

        ' Worked example: with @codef empty and @codet 'CN100', the first test becomes DOC_REF
        ' BETWEEN DOC_REF AND 'CN100', which keeps only refs up to 'CN100'. Dates go through
        ' CONVERT(datetime), so the box text must be a date the server can parse. The customer and
        ' item tests compare for equality with only the "from" value.
        sql = sql & " WHERE        (SO_IN_HEADER.DOC_TYPE = @doc_type) And (SO_IN_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_IN_HEADER.DOC_REF) And ISNULL(@codet, SO_IN_HEADER.DOC_REF)) And                           (SO_IN_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_IN_HEADER.DOC_DATE) And ISNULL(CONVERT(datetime, @datet), SO_IN_HEADER.DOC_DATE)) And " & _
         "  (SO_IN_HEADER.CUST_CODE = ISNULL(@custfrom, SO_IN_HEADER.CUST_CODE)) And (SO_IN_DETAIL.ITEM_CODE = ISNULL(@itemf,SO_IN_DETAIL.ITEM_CODE))    "

        ' The status value goes straight after IN, so it must already be a parenthesised SQL list;
        ' get_collection_summary strips the brackets and quotes from the same value.
        sql = sql & " And  (SO_IN_HEADER.status In " & Usr_document_status1.Value & ")"
        sql = sql & " And (SO_IN_HEADER.doc_type =@doc_type )"
        ' The branch clause is added only when a branch is selected. Because @branch_code is
        ' always passed, adding or leaving out this text needs no change to the parameters.
        If cmb_branch.SelectedValue <> "" Then

            sql = sql & " And  SO_IN_HEADER.branch_code=@branch_code "

        End If
        ' Lines are ordered by their own insert timestamp across all documents; any grouping by
        ' document is left to the report.
        sql = sql & " order by SO_IN_DETAIL.stampdatetime "


        Return sql
    End Function
    ''' <summary>
    ''' Loads the data for the collection summary. The tables are filled in this order:
    ''' Sales_Invoice_report from a stored procedure, COMPANY_MASTER, then payment from two sources.
    ''' After an error it shows a message and returns Nothing, which btn_summary_Click checks for.
    ''' </summary>
    Function get_collection_summary(ByVal sender As System.Object) As DataSet
        Try

            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim strSql2 As String = "frmSalesInvoice_Report_summary"
            Dim cmd As SqlClient.SqlCommand
            Dim dad As SqlClient.SqlDataAdapter
            Dim dst As DataSet


            cmd = New SqlClient.SqlCommand(strSql2, cn)
            ' The procedure receives the same filter parameters as Get_Sql plus @doc_status, so
            ' its parameter names must stay in line with these AddWithValue names.
            cmd.CommandType = (CommandType.StoredProcedure)
            cmd.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            cmd.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            cmd.Parameters.AddWithValue("@itemf", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@itemt", txt_item_code.Text)

            cmd.Parameters.AddWithValue("@branch_code", IsNull(cmb_branch.SelectedValue, ""))
            ' Turns the parenthesised status list into plain text, e.g. ('X','Y') becomes X,Y, for
            ' the procedure's @doc_status.
            Dim ds_status As String = Usr_document_status1.Value()
            ds_status = ds_status.Replace("(", "")
            ds_status = ds_status.Replace(")", "")
            ds_status = ds_status.Replace("'", "")
            cmd.Parameters.AddWithValue("@doc_status", ds_status)
            dad = New SqlClient.SqlDataAdapter
            dad.SelectCommand = cmd
            dst = New DataSet
            ' Later code reaches this result as Tables(0), so it must stay the first table filled.
            dad.Fill(dst, "Sales_Invoice_report")

            cmd = New SqlClient.SqlCommand("Select * from company_master", cn)
            cmd.CommandType = CommandType.Text


            dad = New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "COMPANY_MASTER")


            ' Joins every doc_ref of the first table into a quoted list, e.g. refs CN1 and CN2
            ' give 'CN1','CN2'; a ref that appears more than once is listed again, which does not
            ' change an IN match.
            Dim docs As String
            For Each drw As DataRow In dst.Tables(0).Rows

                If IsNothing(docs) Then
                    docs = "'" & drw("doc_ref") & "'"
                Else
                    docs = docs & ",'" & drw("doc_ref") & "'"
                End If


            Next
            ' With no rows the list becomes '' so that IN ('') is still valid SQL and matches no
            ' real document.
            If IsNothing(docs) Then
                docs = "''"
            End If

            ' Only receipt vouchers with header STATUS 'P' are counted. Each detail row is tied to
            ' an invoice through collect_from_doc_ref.
            strSql2 = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                                     acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
            where acc_receipt_voucher_header.STATUS='P' and acc_receipt_voucher_details.collect_from_doc_ref in (" & docs & ")  ;"

            cmd = New SqlClient.SqlCommand(strSql2, cn)
            cmd.CommandType = CommandType.Text


            dad = New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "payment")
            ' Direct invoice payments are given the same column aliases as the voucher query, so
            ' the Fill below appends them into the same payment table. bank_name and ref_no come
            ' back empty and ref_date repeats doc_date.
            strSql2 = "select doc_date,doc_ref as collect_from_doc_ref,id as doc_ref,payment_class as pay_mode ,
(select acc_name from acc_master where acc_master.acc_ref=cl_sales_invoice_payment.payment_acc_ref) as method_name,'' as bank_name ,'' as ref_no ,doc_date as ref_date,amount as doc_tran_amt,amount   from cl_sales_invoice_payment where  cl_sales_invoice_payment.doc_ref in (" & docs & ")  ;"

            cmd = New SqlClient.SqlCommand(strSql2, cn)
            cmd.CommandType = CommandType.Text


            dad = New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "payment")
            ' ClearAllPools empties every SqlClient pool in the process, not only this
            ' connection's, before the connection is closed and disposed.
            If Not IsNothing(cn) Then
                If (cn.State = ConnectionState.Open) Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If

            cmd.Dispose()
            cmd = Nothing

            Return dst
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Loads the data for legacy reports that read Sales_Invoice_report. It adds COMPANY_MASTER,
    ''' payment and cust_address_master, plus extra tables for some business types. After an error
    ''' it shows a message and returns Nothing.
    ''' </summary>
    Function get_dataset(ByVal sender As System.Object) As DataSet
        Try

            Dim cn As SqlClient.SqlConnection = GetConnection(60)

            Dim strSql2 As String
            Dim cmd As SqlClient.SqlCommand
            Dim dad As SqlClient.SqlDataAdapter
            Dim dst As DataSet

            ' sender.name is resolved at run time. For any sender other than the three named
            ' buttons the date boxes are cleared, so the date filter becomes NULL and every date
            ' matches; the boxes also stay empty on the form afterwards.
            Dim btn_name = sender.name
            If (btn_name = "btnPrint" OrElse btn_name = "btn_summary" OrElse btn_name = "btn_collection_summary") Then
            Else

                MaskedTextBox1.Text = ""

                MaskedTextBox2.Text = ""
            End If

            ' Unlike the summary procedure, no @doc_status is passed, because Get_Sql writes the
            ' status list into the SQL text itself.
            strSql2 = Get_Sql()
            cmd = New SqlClient.SqlCommand(strSql2, cn)
            cmd.CommandType = (CommandType.Text)

            cmd.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            cmd.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            cmd.Parameters.AddWithValue("@itemf", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@itemt", txt_item_code.Text)

            cmd.Parameters.AddWithValue("@branch_code", IsNull(cmb_branch.SelectedValue, ""))
            dad = New SqlClient.SqlDataAdapter
            dad.SelectCommand = cmd
            dst = New DataSet
            ' The table name must equal the expectedDataSetTableName that btnPrint_Click uses for
            ' reports without an SO_IN_HEADER table.
            dad.Fill(dst, "Sales_Invoice_report")

            cmd = New SqlClient.SqlCommand("Select * from company_master", cn)
            cmd.CommandType = CommandType.Text


            dad = New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "COMPANY_MASTER")


            ' The list holds one entry per detail line, so refs repeat; every IN query below gives
            ' the same result with or without the repeats.
            Dim docs As String
            For Each drw As DataRow In dst.Tables(0).Rows

                If IsNothing(docs) Then
                    docs = "'" & drw("doc_ref") & "'"
                Else
                    docs = docs & ",'" & drw("doc_ref") & "'"
                End If


            Next
            If IsNothing(docs) Then
                docs = "''"
            End If

            strSql2 = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                         acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
where acc_receipt_voucher_header.STATUS='P' and acc_receipt_voucher_details.collect_from_doc_ref in (" & docs & ")  ;"

            cmd = New SqlClient.SqlCommand(strSql2, cn)
            cmd.CommandType = CommandType.Text


            dad = New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "payment")
            ' Each business type adds tables under fixed names that its report reads by name.
            ' Types without a case, and the three empty cases, add nothing.
            Select Case Business_type
                Case BusinessType.Concert
                    strSql2 = "select * from concert_master  where doc_ref in (" & docs & ")  ;"

                    cmd = New SqlClient.SqlCommand(strSql2, cn)
                    cmd.CommandType = CommandType.Text


                    dad = New SqlClient.SqlDataAdapter(cmd)
                    dad.Fill(dst, "concert_master")
                Case BusinessType.Dental_Lab

                    ' Lab job orders are found through the from_doc_ref of the selected documents'
                    ' lines, not through the credit-note refs themselves. closed_time is the
                    ' latest closing time recorded for each order.
                    strSql2 = "select *,(select MAX(closed_time)  from lab_job_order_status where lab_job_order_status.doc_ref=lab_job_order_master.doc_ref) as closed_time from lab_job_order_master where lab_job_order_master.doc_ref in (select from_doc_ref from SO_IN_DETAIL where doc_ref in (" & docs & ") )   ;"

                    cmd = New SqlClient.SqlCommand(strSql2, cn)
                    cmd.CommandType = CommandType.Text


                    dad = New SqlClient.SqlDataAdapter(cmd)
                    dad.Fill(dst, "lab_job_order_master")
                Case BusinessType.Jewellery
                    ' Only non-empty notes are kept. They are matched to lines by comparing
                    ' item_code with the line barcode.
                    strSql2 = "select item_code,note from sc_jewellery_details where note is not null and isnull(note,'') <> '' and item_code in (select barcode from SO_IN_DETAIL where doc_ref in (" & docs & "));"
                    cmd = New SqlClient.SqlCommand(strSql2, cn)
                    cmd.CommandType = CommandType.Text
                    dad = New SqlClient.SqlDataAdapter(cmd)
                    dad.Fill(dst, "jewelery_details_note")

                    ' Specifications are matched by product_no converted to text against line
                    ' barcodes. record_note is selected blank so the loop below has a column to
                    ' write the merged notes into.
                    strSql2 = "SELECT item_code, product_no, certification_no, total_weight, gold_weight, gold_type, gold_cost, no_of_pearls, pearls_weight, pearls_cost, chain, carat, chew, working_charge, baladyia, lab, diamond_cost, other, grn_doc_ref, grn_doc_tran_id, 
                  tag_price, total_cost, sales_price, diamond_weight, price_of_gold_loss, gold_loss, stone_weight, stone_cost, stone_fix, StRing, mstamp, laser, dcert, rod, cp, pack, tcostwexpenses, remark, narration, production_date, cust_code, 
                  sales_invoice, sold_amount, silver_weight, silver_cost, sold_out, loss_perc, cost_before_loss_perc, diamond_unit_id, stone_unit_id, pearls_unit_id,'' as record_note
FROM     sc_jewelery_specifications where convert(varchar(50),product_no) in (select barcode from SO_IN_DETAIL where doc_ref in (" & docs & ") ) ;"

                    cmd = New SqlClient.SqlCommand(strSql2, cn)
                    cmd.CommandType = CommandType.Text
                    dad = New SqlClient.SqlDataAdapter(cmd)
                    dad.Fill(dst, "jewelery_details")
                    ' Merges each specification's notes with a pipe; e.g. notes A and B for one
                    ' item_code give A|B, and rows with no notes keep the blank value. note starts
                    ' as Nothing, and adding a string to Nothing yields that string.
                    For Each r As DataRow In dst.Tables("jewelery_details").Rows
                        Dim Rows_note() As DataRow = dst.Tables("jewelery_details_note").Select("item_code='" & r("item_code") & "'")
                        Dim note As String
                        note = Nothing
                        For Each rowx As DataRow In Rows_note
                            If IsNothing(note) Then
                                note = note + rowx("note")
                            Else
                                note = note + ("|" & rowx("note"))
                            End If

                        Next
                        If Not IsNothing(note) Then

                            r("record_note") = note
                            dst.Tables("jewelery_details").AcceptChanges()
                        End If
                    Next
                    ' Only the jewellery and dental clinic cases load the multi_payment table.
                    Call Load_Multi_Payment(cn, dst)

                    strSql2 = "select id, en_name, ar_name, img from sys_delivery_method where id in (select delivery_method_id from SO_IN_HEADER where doc_ref in (" & docs & ") ) ;"
                    cmd = New SqlClient.SqlCommand(strSql2, cn)
                    cmd.CommandType = CommandType.Text
                    dad = New SqlClient.SqlDataAdapter(cmd)
                    dad.Fill(dst, "sys_delivery_method")
                    ' Adds a byte-array column beside the Base64 text so the report can show the
                    ' image. A DBNull img becomes an empty string through ToString before
                    ' decoding.
                    dst.Tables("sys_delivery_method").Columns.Add("decoded_image", GetType(Byte()))
                    For Each dr As DataRow In dst.Tables("sys_delivery_method").Rows
                        ' Get the Base64 string from the image column
                        Dim base64String As String = dr("img").ToString()
                        ' Decode Base64 to byte array and store in the new column
                        Dim imageBytes As Byte() = Base64ToBytes(base64String)
                        dr("decoded_image") = imageBytes
                    Next
                    dst.Tables("sys_delivery_method").AcceptChanges()
                Case BusinessType.Optical
                    ' Optical job records are linked by their inv_REF to the selected documents.
                    ' Lens treatment and add-on rows join on both doc_ref and branch_code, and
                    ' missing ones give NULLs.
                    strSql2 = "SELECT     g_projects.doc_ref, g_projects.branch_code, g_projects.doc_date, g_projects.cust_code, g_projects.process, g_projects.lens_group, g_projects.exepdite, " & _
                       "                       g_projects.lens_type_l, g_projects.lens_type_r, g_projects.color, g_projects.perc, g_projects.spher_l, g_projects.spher_r, g_projects.cyl_l, g_projects.cyl_r, " & _
                       "                       g_projects.axis_l, g_projects.axis_r, g_projects.add_l, g_projects.add_r, g_projects.dia_l, g_projects.dia_r, g_projects.far_pd_l, g_projects.far_pd_r, " & _
                       "                       g_projects.near_pd_l, g_projects.near_pd_r, g_projects.prism_in_l, g_projects.prism_in_r, g_projects.prism_up_l, g_projects.prism_up_r, g_projects.decnt_l, " & _
                       "                       g_projects.decnt_r, g_projects.status, g_lens_treatment.lens_treatment, g_lens_add.addons, cust_master.NAME, SC_MAST.NAME AS item_right_name, " & _
                       "                       SC_MAST_1.NAME AS item_left_name, g_projects.inv_branch_code, g_projects.inv_ref, g_projects.other_ref, g_projects.pat_name, g_projects.trn, " & _
                       "                       g_projects.stampdatetime FROM         g_projects INNER JOIN" & _
                       "                       cust_master ON g_projects.cust_code = cust_master.CODE LEFT OUTER JOIN" & _
                       "                       SC_MAST ON g_projects.lens_type_r_item_code = SC_MAST.code LEFT OUTER JOIN" & _
                       "                       SC_MAST AS SC_MAST_1 ON g_projects.lens_type_l_item_code = SC_MAST_1.code LEFT OUTER JOIN" & _
                       "                       g_lens_treatment ON g_projects.doc_ref = g_lens_treatment.doc_ref AND g_projects.branch_code = g_lens_treatment.branch_code LEFT OUTER JOIN" & _
                       "                       g_lens_add ON g_projects.doc_ref = g_lens_add.doc_ref AND g_projects.branch_code = g_lens_add.branch_code  "
                    strSql2 = strSql2 & "WHERE  (g_projects.inv_REF In (" & docs & "))  ;"

                    cmd = New SqlClient.SqlCommand(strSql2, cn)
                    cmd.CommandType = CommandType.Text


                    dad = New SqlClient.SqlDataAdapter(cmd)
                    dad.Fill(dst, "optical")
                Case BusinessType.Dental_Cinic

                    Call Load_Multi_Payment(cn, dst)

                Case BusinessType.LawyerOffice

                Case BusinessType.Restaurant

                Case BusinessType.ElectronicMarket

            End Select
            ' Loads the address book of every customer on the selected documents, leaving out
            ' addresses without an address_code.
            strSql2 = "select id, address_code, cust_code, city, block, road, building, flat, floor, note, full_address, loc_li, loc_it, google_map_address, address_name from cust_address_master where cust_code in (select distinct cust_code from so_in_header where doc_ref in (" & docs & ")  ) AND (address_code is not null and address_code <> '') ;"

            cmd = New SqlClient.SqlCommand(strSql2, cn)
            cmd.CommandType = CommandType.Text


            dad = New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "cust_address_master")
            If Not IsNothing(cn) Then
                If (cn.State = ConnectionState.Open) Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If

            cmd.Dispose()
            cmd = Nothing

            Return dst
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Adds a multi_payment table to dst from the invoice payment rows of each document in
    ''' dst.Tables(0). The first table must have doc_ref and branch_code columns. Errors are shown
    ''' and swallowed, so the caller goes on without this table.
    ''' </summary>
    Public Sub Load_Multi_Payment(ByVal cn As SqlClient.SqlConnection, ByVal dst As DataSet)
        Try
            Dim docs As String

            For Each drw As DataRow In dst.Tables(0).Rows
                ' Keys pair a document with its branch, e.g. doc CN5 in branch 02 gives 'CN5-02'.
                ' This way the same ref in two branches does not pick up the other's payments.
                Dim docno As String = drw("doc_ref") & "-" & drw("branch_code")

                If IsNothing(docs) Then
                    docs = "'" & docno & "'"
                Else
                    docs = docs & ",'" & docno & "'"
                End If

            Next
            If IsNothing(docs) Then
                docs = "''"
            End If

            Dim strSql2 As String
            strSql2 = "SELECT  cl_sales_invoice_payment.id, cl_sales_invoice_payment.doc_ref, cl_sales_invoice_payment.branch_code, 
                  cl_sales_invoice_payment.amount, cl_sales_invoice_payment.payment_code, cl_sales_invoice_payment.payment_class, cl_sales_invoice_payment.payment_acc_ref, cl_sales_invoice_payment.cheque_ref, 
                  cl_sales_invoice_payment.cheque_date, cl_sales_invoice_payment.bank_name, cl_sales_invoice_payment.tran_type, cl_sales_invoice_payment.user_code, cl_sales_invoice_payment.pos_id, 
                  cl_sales_invoice_payment.stampdatetime, acc_master.acc_name, UserMast.User_Name
FROM     cl_sales_invoice_payment INNER JOIN
                  UserMast ON cl_sales_invoice_payment.user_code = UserMast.User_Id LEFT OUTER JOIN
                  acc_master ON cl_sales_invoice_payment.payment_acc_ref = acc_master.acc_ref  "
            ' The SQL side builds the same doc_ref-branch_code key, so both halves must keep the
            ' same separator.
            strSql2 = strSql2 & " where  (cl_sales_invoice_payment.doc_ref + '-' +  cl_sales_invoice_payment.branch_code)   in (" & docs & ")  ;"

            Dim cmd As New SqlClient.SqlCommand(strSql2, cn)
            cmd.CommandType = CommandType.Text


            Dim dad = New SqlClient.SqlDataAdapter(cmd)
            dad.Fill(dst, "multi_payment")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the Crystal report for the business type and language. A file named in the report path
    ''' overrides the report compiled into the program, and when no file is present the compiled
    ''' class named in that branch is used.
    ''' </summary>
    Public Function Get_RPT() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim rpt As New ReportDocument

        ' For Restaurant the new ReportDocument is returned with nothing loaded.
        Select Case Business_type
            Case BusinessType.Restaurant

            Case BusinessType.Dental_Cinic
                ' Any language id other than 1 selects the Arabic file name; id 1 selects the
                ' English one.
                If default_language_master_id <> 1 Then
                    Dim report_file = con.Report_Path & "\SalesInvoice_Report_dental_ar.rpt"
                    If Not System.IO.File.Exists(report_file) Then
                        rpt = New SalesInvoice_Report_dental_en
                    Else

                        rpt.Load(report_file)
                    End If
                Else
                    Dim report_file = con.Report_Path & "\SalesInvoice_Report_dental_en.rpt"

                    If Not System.IO.File.Exists(report_file) Then
                        rpt = New SalesInvoice_Report_dental_en
                    Else

                        rpt.Load(report_file)
                    End If
                End If

            Case BusinessType.Optical
                If default_language_master_id <> 1 Then
                    Dim report_file = con.Report_Path & "\SalesInvoice_Report_ar_optical.rpt"
                    If Not System.IO.File.Exists(report_file) Then
                        rpt = New SalesInvoice_Report_ar_optical
                    Else

                        rpt.Load(report_file)
                    End If
                Else
                    Dim report_file = con.Report_Path & "\SalesInvoice_Report_en_optical.rpt"

                    If Not System.IO.File.Exists(report_file) Then
                        rpt = New SalesInvoice_Report_en_optical
                    Else

                        rpt.Load(report_file)
                    End If
                End If

            Case BusinessType.Jewellery
                If default_language_master_id <> 1 Then
                    Dim report_file = con.Report_Path & "\SalesInvoice_Report_ar_jewellery.rpt"
                    If Not System.IO.File.Exists(report_file) Then
                        rpt = New SalesInvoice_Report_ar_jewellery
                    Else

                        rpt.Load(report_file)
                    End If
                Else
                    Dim report_file = con.Report_Path & "\SalesInvoice_Report_en_Jewellery.rpt"

                    If Not System.IO.File.Exists(report_file) Then
                        rpt = New SalesInvoice_Report_en_Jewellery
                    Else

                        rpt.Load(report_file)
                    End If
                End If

            Case Else
                If default_language_master_id <> 1 Then
                    Dim report_file = con.Report_Path & "\SalesInvoice_Report_ar.rpt"
                    If Not System.IO.File.Exists(report_file) Then
                        rpt = New SalesInvoice_Report_en
                    Else

                        rpt.Load(report_file)
                    End If
                Else
                    Dim report_file = con.Report_Path & "\SalesInvoice_Report_en.rpt"

                    If Not System.IO.File.Exists(report_file) Then
                        rpt = New SalesInvoice_Report_en
                    Else

                        rpt.Load(report_file)
                    End If
                End If

        End Select


        Return rpt
    End Function
    ''' <summary>
    ''' Printer_Name is filled in Load. AutoPrint switches btnPrint_Click from opening a viewer to
    ''' printing straight to the A4 printer.
    ''' </summary>
    Public Property Printer_Name As String
    Public Property AutoPrint As Boolean = False
    ''' <summary>
    ''' Builds, fills and outputs the report. On the export and auto-print paths the report is
    ''' closed and disposed here; on the viewer path disposal is left to the viewer form.
    ''' </summary>
    Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try

            Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = Get_RPT()
            ' A report that contains an SO_IN_HEADER table expects the separate-table layout;
            ' otherwise it expects the flat Sales_Invoice_report table.
            Dim isMultiDocReport As Boolean = rpt.Database.Tables.Cast(Of CrystalDecisions.CrystalReports.Engine.Table)().Any(Function(t) t.Name.Equals("SO_IN_HEADER", StringComparison.OrdinalIgnoreCase))
            Dim expectedDataSetTableName As String
            Dim newDs As Boolean = isMultiDocReport
            Dim ds As DataSet

            expectedDataSetTableName = If(isMultiDocReport, "SO_IN_HEADER", "Sales_Invoice_report")

            ' The service dataset and the legacy dataset differ in layout, so the report's own
            ' table list decides which loader runs.
            ds = If(newDs, getNewDataset(sender), get_dataset(sender))

            ' When a loader returned Nothing the row loop is skipped and binding reports any
            ' resulting error through its own handler.
            If ds IsNot Nothing AndAlso ds.Tables.Contains(expectedDataSetTableName) Then
                For Each dr As DataRow In ds.Tables(expectedDataSetTableName).Rows
                    ' Applies the QR data to each row using the company name label and VAT
                    ' reference. If a row needs a QR artifact and it could not be produced,
                    ' printing stops, the report is released and nothing is shown.
                    Dim qrResult = ZatcaPrintQrResolver.ApplyBackOfficeQr(dr,
                                                      Old_Program.frmfirst.lbl_companyname.Text,
                                                      Company_Vat_Ref)
                    If qrResult.RequiresArtifact AndAlso Not qrResult.Success Then
                        MsgBox(qrResult.Message, MsgBoxStyle.Exclamation, "ZATCA QR")
                        rpt.Close()
                        rpt.Dispose()
                        Exit Sub
                    End If
                    Try
                        ' Writes the base amount in words; any failure, such as a table without
                        ' arabicnum or base_amt, is ignored and leaves the field as it was.
                        dr("arabicnum") = NumericToLiteral.Convert(IsNull(dr("base_amt"), 0), False, "", "")
                    Catch ex As Exception

                    End Try

                Next
                ' Commits the per-row edits so the DataSet carries no pending changes into the
                ' report.
                ds.AcceptChanges()

            End If

            ' Bind the DataSet and its subreports once here
            BindDataSetToReportAndSubreports(rpt, ds)
            ' Set report parameters
            Dim headercap As String
            ' The report caption follows the same language rule as Get_RPT: Arabic text for any id
            ' other than 1.
            headercap = If(CBool(default_language_master_id <> 1), "إشعار دائن", "Credit Note")
            TrySetParameter(rpt, "header", headercap)
            ' TrySetParameter sets a value only where the report or a subreport declares that
            ' parameter, so reports without curr or user are unaffected.
            TrySetParameter(rpt, "curr", Code.Default_Currency_Decimal)
            Dim userName As String = If(IsNothing(user_name), "", user_name)
            TrySetParameter(rpt, "username", userName)
            TrySetParameter(rpt, "user", usr_id & " - " & userName)
            ' Export mode renders a PDF stream, hands it to ReadFully and releases the stream and
            ' report in every case; no viewer or printer is used.
            If ExportMode Then
                Dim strm As System.IO.Stream = Nothing
                Try
                    strm = rpt.ExportToStream(ExportFormatType.PortableDocFormat)
                    ReadFully(strm)
                Finally
                    If strm IsNot Nothing Then strm.Dispose()
                    rpt.Close()
                    rpt.Dispose()
                End Try

                Exit Sub
            End If
            If AutoPrint Then


                Try
                    ' Prints one copy to the Posmaster A4 printer read again at this point; the
                    ' report is released even if printing throws.
                    Dim defaultPrinter = IsNull(PosDataSet.Tables("Posmaster").Rows(0)("a4_printer_name"), "").ToString()
                    Dim prnSettings As New PrinterSettings()
                    prnSettings.Copies = 1
                    prnSettings.PrinterName = defaultPrinter
                    Dim pgSettings As New PageSettings(prnSettings)
                    rpt.PrintToPrinter(prnSettings, pgSettings, False)

                Finally
                    rpt.Close()
                    rpt.Dispose()
                End Try

            Else

                ' The viewer takes ownership of the report, which is closed and disposed only when
                ' the viewer form closes; disposing it earlier would leave the viewer without a
                ' document.
                Dim newform As New frmReports_Viewer
                AddHandler newform.FormClosed, Sub(_s, _e)
                                                   Try
                                                       rpt.Close()
                                                   Finally
                                                       rpt.Dispose()
                                                   End Try
                                               End Sub
                newform.CrystalReportViewer1.ReportSource = rpt
                newform.CrystalReportViewer1.ReuseParameterValuesOnRefresh = True
                newform.Show()

            End If
        Catch ex As SqlClient.SqlException
            MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click")
        Catch ex As Exception
            MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Creates a DataSet for the report based on the provided sender and selected document status values.
    ''' </summary>
    ''' <param name="sender">The sender object that triggered the dataset creation.</param>
    ''' <returns>A new DataSet containing the data for the report.</returns>
    Private Function getNewDataset(sender As Object) As DataSet
        ' Builds the filter object for the service: blank text becomes Nothing and other text is
        ' trimmed, so the service gets Nothing instead of empty strings.
        Dim svc = New SalesInvoiceReportDataService()
        Dim flt = New SalesInvoiceReportDataService.Filters() With {
            .DocType = doc_type,
            .CodeFrom = If(String.IsNullOrWhiteSpace(txtDocRefFrom.Text), Nothing, txtDocRefFrom.Text.Trim()),
            .CodeTo = If(String.IsNullOrWhiteSpace(txtDocRefTo.Text), Nothing, txtDocRefTo.Text.Trim()),
            .DateFrom = If(String.IsNullOrWhiteSpace(MaskedTextBox1.Text), Nothing, MaskedTextBox1.Text.Trim()),
            .DateTo = If(String.IsNullOrWhiteSpace(MaskedTextBox2.Text), Nothing, MaskedTextBox2.Text.Trim()),
            .CustFrom = If(String.IsNullOrWhiteSpace(txtCust_CodeFrom.Text), Nothing, txtCust_CodeFrom.Text.Trim()),
            .ItemFrom = If(String.IsNullOrWhiteSpace(txt_item_code.Text), Nothing, txt_item_code.Text.Trim()),
            .BranchCode = If(cmb_branch.SelectedValue Is Nothing, Nothing, cmb_branch.SelectedValue.ToString())
        }
        ' The status list goes to the service in its raw parenthesised form.
        Dim ds = svc.GetDataSetSeparate(sender, flt, Business_type, Usr_document_status1.Value)
        Return ds
    End Function
    ''' <summary>
    ''' Binds the provided DataSet to the report and its subreports, clearing any existing data connections.
    ''' Ensures the main report and all subreports are linked to the correct data source.
    ''' </summary>
    ''' <param name="rpt">The main ReportDocument instance.</param>
    ''' <param name="ds">The DataSet to bind to the report and subreports.</param>
    Private Sub BindDataSetToReportAndSubreports(rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ds As DataSet)
        Try
            ' Clear existing connections without triggering exceptions when the collection is empty
            Try
                rpt.DataSourceConnections.Clear()
            Catch
                ' Intentionally ignore errors when no connections are present
            End Try

            ' Bind the DataSet to the main report
            rpt.SetDataSource(ds)

            ' Point each table location at its own name
            For Each t As CrystalDecisions.CrystalReports.Engine.Table In rpt.Database.Tables
                Try
                    ' Setting the location to the table's name makes each report table read the
                    ' DataSet table of the same name, e.g. a report table payment reads
                    ' ds.Tables("payment"). Loader table names must therefore match report table
                    ' names.
                    t.Location = t.Name
                Catch
                    ' Ignore table location errors
                End Try
            Next

            ' Bind the DataSet to each subreport
            For Each subrpt As CrystalDecisions.CrystalReports.Engine.ReportDocument In rpt.Subreports
                Try
                    ' Each subreport gets the whole DataSet and picks its tables by name in the
                    ' same way.
                    subrpt.SetDataSource(ds)
                    For Each t As CrystalDecisions.CrystalReports.Engine.Table In subrpt.Database.Tables
                        Try
                            t.Location = t.Name
                        Catch
                            ' Ignore table location errors
                        End Try
                    Next
                Catch
                    ' Ignore subreport locations errors
                End Try
            Next
        Catch ex As Exception
            MsgBox("BindDataSetToReportAndSubreports: " & ex.Message, MsgBoxStyle.Critical, "BindDataSetToReportAndSubreports")
        End Try
    End Sub
    ''' <summary>
    ''' Attempts to set a parameter value on the given report and its subreports,
    ''' only if the parameter exists to avoid unnecessary exceptions.
    ''' </summary>
    ''' <param name="rpt">The ReportDocument instance.</param>
    ''' <param name="paramName">The name of the parameter to set.</param>
    ''' <param name="value">The value to assign to the parameter.</param>
    Private Sub TrySetParameter(rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, paramName As String, value As Object)
        Try
            ' A missing report or blank name means there is nothing to set.
            If rpt Is Nothing OrElse String.IsNullOrWhiteSpace(paramName) Then Exit Sub
            ' Check if the main report has the parameter
            Dim hasParam As Boolean = False
            ' Parameter names are matched case-insensitively, and the value is set only if the
            ' main report declares the parameter.
            For Each pfd As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In rpt.DataDefinition.ParameterFields
                If pfd.ParameterFieldName.Equals(paramName, StringComparison.OrdinalIgnoreCase) Then
                    hasParam = True
                    Exit For
                End If
            Next
            If hasParam Then
                rpt.SetParameterValue(paramName, value)
            End If

            ' Set parameter values for subreports if they have the parameter
            For i As Integer = 0 To rpt.Subreports.Count - 1
                ' Every subreport is checked separately, so one parameter can be set on the main
                ' report and on any number of subreports.
                Dim subrpt = rpt.Subreports(i)
                If subrpt Is Nothing Then Continue For
                Dim subHasParam As Boolean = False
                For Each pfd As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In subrpt.DataDefinition.ParameterFields
                    If pfd.ParameterFieldName.Equals(paramName, StringComparison.OrdinalIgnoreCase) Then
                        subHasParam = True
                        Exit For
                    End If
                Next
                If subHasParam Then
                    subrpt.SetParameterValue(paramName, value)
                End If
            Next
        Catch
            ' Ignore errors if the report does not have the parameter
        End Try
    End Sub
    Public Property doc_type As String = "CN"
    Private Sub txtDocRefFrom_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtDocRefTo.DoubleClick, txtDocRefFrom.DoubleClick
        Dim help As New FrmHelp
        ' doc_type is written into the help query text, so the list shows only refs of this
        ' document type.
        help.PosHelp("Select distinct doc_ref,cust_name from SO_IN_HEADER WHERE DOC_TYPE='" & doc_type & "'", FrmHelp.Tables.SO_IN_HEADER, "doc_type", doc_type, 1, New String() {"doc_ref", "cust_name"})
        If help.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The double-clicked box is the active control, so one handler fills whichever of the
            ' two ref boxes was used.
            Me.ActiveControl.Text = help.DataGridRow.Cells(0).Value
        Else
            help.Close()
        End If
    End Sub


    Private Sub txtCust_CodeFrom_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCust_CodeFrom.TextChanged


    End Sub
    Private Sub txtCust_CodeFrom_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim help As New Cus_List_Help()

        If help.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Fills the customer code used as @custfrom and its name for display.
            txtCust_CodeFrom.Text = help.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = help.Selected_Customer.Cells("Name").Value
        End If
    End Sub
    Private Sub txt_item_code_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txt_item_code.DoubleClick
        Dim help As New Items_HelpBarcode(True, Nothing, False)
        help.Find_Item_Master = True
        help.Default_Price_List_code = Default_Price_List_code
        help.BringToFront()
        help.TXTFIND.Focus()
        If help.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The chosen item code is passed as both @itemf and @itemt by the loaders.
            txt_item_code.Text = help.DataGridView1.CurrentRow.Cells("code").Value

            txt_item_name.Text = help.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub

    ''' <summary>
    ''' The result of get_collection_summary is passed on only when it is not Nothing. A failed
    ''' load returns Nothing.
    ''' </summary>
    Sub btn_summary_Click(sender As System.Object, e As System.EventArgs) Handles btn_summary.Click
        Dim dst As DataSet = get_collection_summary(sender)
        If dst Is Nothing Then Exit Sub
        Print_Collection_summary_HTML_Report(dst)
    End Sub
    ''' <summary>
    ''' Renders one HTML row per document with amounts split by payment mode, followed by a totals
    ''' row, and shows it in an HTML preview form.
    ''' </summary>
    Sub Print_Collection_summary_HTML_Report(e As DataSet)
        ' The first COMPANY_MASTER row must exist; its NAME heads the page.
        Dim comp_name As String = HtmlText(e.Tables("COMPANY_MASTER").Rows(0)("NAME"))
        Dim from_date As String = HtmlText(MaskedTextBox1.Text)
        Dim to_date As String = HtmlText(MaskedTextBox2.Text)
        Dim caption As String = "Sales Invoice Summary"

        Dim header As String = "<!DOCTYPE html>
      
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


                    <h1>" & comp_name & "</h1>
                    <h1>" & caption & "</h1>
                   <div> <h4> From Date " & from_date & "</h4>
                    <h4> To Date " & to_date & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"


        header = header & " <table id='orders' > 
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
        Dim total_sold_amount As Double = 0
        Dim tot_disc_amt, tot_vat_amt, tot_u_amt, tot_net_amt, tot_paid, tot_cach, tot_cheque, tot_trans, tot_cards, tot_balance As Double
        Dim sold_amount_for_doc As Double = 0
        Dim disc_amt, vat_amt, u_amt, cach, cheque, trans, cards, insur, net_amt, balance As Double
        Dim doc_ref As String
        Dim i As Integer
        ' A distinct view over header columns collapses the repeated per-line rows of a document
        ' into one, as long as their header values agree.
        Dim dt1 As DataTable = e.Tables(0).DefaultView.ToTable(True, "doc_ref", "HDR_DISC_AMT", "vat_amt", "BASE_AMT", "DOC_TYPE", "total_paid", "doc_date", "cust_code", "CUST_NAME")
        ' Documents are listed by date and then by ref.
        dt1.DefaultView.Sort = "doc_date,doc_ref"
        For Each dr2 As DataRow In dt1.DefaultView.ToTable().Rows
            i = i + 1
            ' Quotes are doubled for the DataTable filter expressions below, e.g. a ref O'1
            ' becomes O''1.
            doc_ref = dr2("doc_ref").ToString().Replace("'", "''")
            disc_amt = IsNull(dr2("HDR_DISC_AMT"), 0)
            vat_amt = IsNull(dr2("vat_amt"), 0)
            u_amt = IsNull(dr2("BASE_AMT"), 0)
            ' Compute returns DBNull when no payment row matches, which IsNull turns into 0.
            ' pay_mode must equal the text exactly, so other modes are not counted in any column.
            cach = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cash' and collect_from_doc_ref='" & doc_ref & "'"), 0)
            cheque = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cheques'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            trans = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Transfer'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            cards = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Credit Card'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            insur = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Insurance'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            header = header & "<tr id='row" & i & "'>"


            header = header & "<td>" & HtmlText(dr2("doc_ref")) & "</td> "
            header = header & "<td>" & HtmlText(dr2("doc_date")) & "</td> "
            header = header & "<td>" & HtmlText(dr2("cust_code")) & "/" & HtmlText(dr2("CUST_NAME")) & "</td> "
            header = header & "<td>" & HtmlText(dr2("DOC_TYPE")) & "</td> "
            ' Amount before VAT is base minus VAT plus discount, e.g. BASE_AMT 115, vat 15,
            ' discount 10 gives 110.
            header = header & "<td class='amount'>" & Currency(u_amt - vat_amt + disc_amt, False) & "</td> "
            header = header & "<td class='amount'>" & Currency(disc_amt, False) & "</td> "
            header = header & "<td class='amount'>" & Currency(vat_amt, False) & "</td> "
            header = header & "<td class='amount'>" & Currency(u_amt, False) & "</td> "
            ' The paid total is the sum of the five payment modes and the balance is what remains
            ' of the base amount, e.g. 115 paid 100 leaves 15.
            net_amt = cach + cheque + trans + insur + cards
            balance = u_amt - net_amt
            header = header & "<td class='amount'>" & Currency(net_amt, False) & "</td> "
            header = header & "<td class='amount'>" & Currency(cach, False) & "</td> "
            header = header & "<td class='amount'>" & Currency(cheque, False) & "</td> "
            header = header & "<td class='amount'>" & Currency(trans, False) & "</td> "
            header = header & "<td class='amount'>" & Currency(cards, False) & "</td> "
            header = header & "<td class='amount'>" & Currency(insur, False) & "</td> "
            ' The numbered row and balance ids give each document row and its balance cell a
            ' unique handle in the page.
            header = header & "<td id='balance" & i & "' class='amount'>" & Currency(balance, False) & "</td> "
            header = header & "</tr>"
            sold_amount_for_doc = u_amt - vat_amt + disc_amt
            total_sold_amount = total_sold_amount + sold_amount_for_doc
            tot_disc_amt = tot_disc_amt + disc_amt
            tot_vat_amt = tot_vat_amt + vat_amt
            tot_u_amt = tot_u_amt + u_amt
            tot_net_amt = tot_net_amt + net_amt
            tot_paid = tot_paid + cach
            tot_cach = tot_cach + cheque
            tot_cheque = tot_cheque + trans
            tot_trans = tot_trans + cards
            tot_cards = tot_cards + insur
            tot_balance = tot_balance + balance
        Next

        header = header & "<tr>"
        header = header & "<td>Total</td> "
        header = header & "<td></td> "
        header = header & "<td></td> "
        header = header & "<td></td> "
        header = header & "<td class='amount'>" & Currency(total_sold_amount, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_disc_amt, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_vat_amt, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_u_amt, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_net_amt, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_paid, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_cach, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_cheque, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_trans, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_cards, False) & "</td> "
        header = header & "<td class='amount'>" & Currency(tot_balance, False) & "</td> "

        header = header & "</tr>"
        header = header & " </table> "
        header = header & "
            </body>
        </html>"


        Dim frm As New frm_html_preview
        frm.btn_action.Visible = True
        frm.btn_action.Text = "Hide Zero Balance"
        frm.WebBrowser1.DocumentText = header
        ' The window is sized only once the browser has created a document; setting DocumentText
        ' does not guarantee that straight away.
        If frm.WebBrowser1.Document IsNot Nothing Then frm.WebBrowser1.Document.Window.Size = New Size(80, 80)

        frm.Show()

    End Sub
    ''' <summary>
    ''' Renders an HTML list of item lines grouped by customer and then by document, with one header
    ''' cell spanning each document's lines and a totals row for discount, VAT and line totals.
    ''' </summary>
    Sub Print_HTML_Report(e As DataSet)
        Dim comp_name As String = HtmlText(e.Tables("COMPANY_MASTER").Rows(0)("NAME"))
        Dim from_date As String = HtmlText(MaskedTextBox1.Text)
        Dim to_date As String = HtmlText(MaskedTextBox2.Text)
        Dim caption As String = "Item Sales Document Summary"

        Dim header As String = "<!DOCTYPE html>
      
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


                    <h1>" & comp_name & "</h1>
                    <h1>" & caption & "</h1>
                   <div> <h4> From Date " & from_date & "</h4>
                    <h4> To Date " & to_date & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"


        header = header & " <table id='orders' > 
            <tr>
                <th>Document Header</th>
                <th>Description</th>
                <th>Qty</th>
                <th class='amount'>Price</th>
                <th class='amount'>Discount</th>
                <th class='amount'>Vat Amt</th>
                <th class='amount'>Total</th>
                        </tr>"
        Dim total_vat_amt As Decimal
        Dim total_disc_amt As Decimal
        Dim total_amt As Decimal
        ' One group row is written for each distinct customer code and name pair in the first
        ' table.
        For Each drw As DataRow In e.Tables(0).DefaultView.ToTable(True, "CUST_CODE", "CUST_NAME").Rows
            Dim cust_code As String = drw("CUST_CODE")
            header = vbCrLf & header & " <td class='cust_group' colspan = '7' >" & HtmlText(cust_code) & "  " & HtmlText(drw("CUST_NAME")) & "</td>"
            ' Filters the default view to this customer, so the distinct document list below holds
            ' only this customer's documents.
            e.Tables(0).DefaultView.RowFilter = "cust_code='" & cust_code & "'"


            For Each dr2 As DataRow In e.Tables(0).DefaultView.ToTable(True, "doc_ref", "DOC_DATE").Rows
                ' The document filter replaces the customer filter on the same view, so the lines
                ' come from every row with this doc_ref.
                e.Tables(0).DefaultView.RowFilter = "doc_ref='" & dr2("doc_ref") & "'"
                Dim i As Integer = 0
                Dim doc_ref As String = dr2("doc_ref")
                ' rowSpan is the number of lines in the document, e.g. 3 lines make the ref cell
                ' span 3 table rows.
                Dim rowSpan As Integer = e.Tables(0).DefaultView.ToTable().Select("doc_ref='" & doc_ref & "'").Length
                For Each dr As DataRow In e.Tables(0).DefaultView.ToTable().Rows
                    ' Only the first line opens a row with the spanning ref cell; later lines
                    ' start directly with their closing tag and item cells.
                    If i = 0 Then

                        header = header & "<tr><td rowspan = '" & CStr(rowSpan) & "'><p>" & HtmlText(dr2("doc_ref")) & " </p><p>" & HtmlText(dr2("DOC_DATE")) & "</p>"

                    Else

                    End If
                    ' Totals are summed as Decimal across all customers and documents.
                    total_vat_amt = total_vat_amt + dr("tran_vat_amt")
                    total_disc_amt = total_disc_amt + dr("DTL_DISC_AMT")
                    total_amt = total_amt + dr("FOR_TOT_AMT")
                    header = header & "</td><td>" & HtmlText(dr("ITEM_DESCR")) & "</td><td>" & dr("ITEM_QTY") & "</td><td class='amount'>" & dr("ITEM_PRICE_FOR") & "</td><td class='amount'>" & dr("DTL_DISC_AMT") & "</td><td class='amount'>" & dr("tran_vat_amt") & "</td><td class='amount'>" & dr("FOR_TOT_AMT") & "</td></tr> "
                    i = i + 1

                Next
            Next
        Next

        ' The totals row leaves the quantity and price columns empty.
        header = header & "<tr>
                          <th>Total</th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th class='amount'>" & total_disc_amt & "</th>
                          <th class='amount'>" & total_vat_amt & "</th>
                          <th class='amount'>" & total_amt & "</th>
                      </tr>"
        header = header & " </table>    "
        header = header & "
            </body>
        </html>"


        Dim frm As New frm_html_preview
        frm.WebBrowser1.DocumentText = header
        frm.Show()

    End Sub
    ''' <summary>
    ''' Turns Nothing or DBNull into an empty string and HTML-encodes anything else, e.g. A&amp;B
    ''' becomes A&amp;amp;B, so data values cannot break the page markup.
    ''' </summary>
    Private Shared Function HtmlText(value As Object) As String
        Dim text As String = If(value Is Nothing OrElse IsDBNull(value), "", CStr(value))
        Return System.Net.WebUtility.HtmlEncode(text)
    End Function
End Class
