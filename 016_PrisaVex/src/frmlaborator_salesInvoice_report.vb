' Builds and shows reports of sales documents of one type, filtered by document range, date range,
' customer, item, status and branch. Get_Sql writes the main query against the form's controls,
' and get_dataset runs it, then fills more tables keyed on the invoice references it found:
' company details, receipt payments, and jewellery or optical details. btnPrint binds that dataset
' to a Crystal report and either views it or exports it to PDF. btn_summary passes the same
' dataset to Print_HTML_Report, which renders a totals table grouped by customer and document. The
' parameter names in Get_Sql must match those that get_dataset adds.
Imports System.Data.SqlClient
Imports PrisaVex.mycon ' For IsNull Function Used Here
Imports System.IO
Imports LanriDex.LanriDex
Public Class frmlaborator_salesInvoice_report
    ''' <summary>
    ''' Document type that every query and the reference lookup filter on; it is public so a caller
    ''' can set another type before the form runs its queries.
    ''' </summary>
    Public doc_type As String = "In"

    ''' <summary>
    ''' Sets the defaults a user sees first: both dates are today, so an untouched print covers only
    ''' today's documents, and design index 0 selects the normal report layout.
    ''' </summary>
    Private Sub frmSalesInvoice_Report_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Dates are stored as formatted text and later sent as @datef/@datet strings that SQL
        ' converts with CONVERT(datetime, ...), so GlobalDatedFromat must give a format the server
        ' can parse.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)
        ComboBox1.SelectedIndex = 0

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Public Function Get_Sql() As String
        ' Empty text boxes arrive as '' and are turned into NULL here, so each ISNULL(@x, column)
        ' in the WHERE clause compares the column with itself and the filter drops out. For
        ' example, an empty From reference and a To reference of IN100 give DOC_REF BETWEEN
        ' DOC_REF AND 'IN100'.
        Dim sql As String = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;if @custfrom='' set @custfrom=null;if @custto='' set @custto=null;" &
                     "if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;"


        ' The currency decimal count is concatenated into the SELECT as a constant Format column
        ' for the report to use, and arabicnum is an empty placeholder that btnPrint fills with
        ' the amount in words. other_price takes the first RTL price found for the line's barcode.
        sql = sql & " SELECT   (select descr from sc_bar_code where sc_bar_code.bar_code=SO_IN_DETAIL.barcode) as barcode_caption ,  convert(int," & Default_Currency_Decimal & ") as Format, (select ar_descr from sc_mast where sc_mast.code=SO_IN_DETAIL.item_code) as ITEM_DESCR_AR, " & _
                      "       N'' AS arabicnum, SO_IN_HEADER.status, SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.ITEM_UNIT, SO_IN_DETAIL.ITEM_FACTOR, SO_IN_DETAIL.DISC_AMT AS DTL_DISC_AMT, " & vbCrLf & _
"                      SO_IN_DETAIL.FOR_TOT_AMT, SO_IN_DETAIL.ITEM_PRICE_FOR, SO_IN_HEADER.DOC_REF, SO_IN_HEADER.DOC_DATE, SO_IN_HEADER.CUST_CODE, SO_IN_HEADER.TEL, " & vbCrLf & _
"                      SO_IN_HEADER.MOBILE, SO_IN_HEADER.TRAN_AMT, SO_IN_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_IN_DETAIL.ITEM_QTY, SO_IN_DETAIL.ITEM_DESCR, SO_IN_HEADER.CUST_NAME, " & vbCrLf & _
"                      SO_IN_HEADER.ADDRESS, SO_IN_HEADER.DOC_TYPE, SO_IN_HEADER.cust_ref, SO_IN_HEADER.LPO_NO, SO_IN_DETAIL.serv, SO_IN_HEADER.ANAL1, cust_master.fax AS cust_fax, " & vbCrLf & _
"                      SO_IN_HEADER.Sales_man, SO_IN_HEADER.vat_amt, SO_IN_HEADER.BASE_AMT, SO_IN_DETAIL.vat_amt AS tran_vat_amt, SO_IN_HEADER.sales_man_name AS [sales_man Name], " & vbCrLf & _
"                      cust_master.vat_ref, SO_IN_DETAIL.ITEM_PRICE, SO_IN_HEADER.customer_balance AS balance, Sales_Repr.Mobile AS sales_man_mobile, SO_IN_DETAIL.barcode AS Bar_code, " & vbCrLf & _
"                      ISNULL(SO_IN_DETAIL.comment, '') AS comment, sc_batch_item_master.batch_ref, sc_batch_item_master.expire_date,
                          (SELECT     TOP (1) CUR_PRICE
                            FROM          SO_sALES_DETAIL
                            WHERE      (Price_Code = 'RTL') AND (barcode = SO_IN_DETAIL.barcode)) AS other_price, SO_IN_DETAIL.stampdatetime, ISNULL(SO_IN_DETAIL.package_trn, 0) AS package_trn, " & vbCrLf & _
"                      so_in_header_cargo.freight_code, so_in_header_cargo.from_cust_code, so_in_header_cargo.from_cust_mobile, so_in_header_cargo.from_cust_address, " & vbCrLf & _
"                      so_in_header_cargo.from_country, so_in_header_cargo.to_cust_code, so_in_header_cargo.to_cust_mobile, so_in_header_cargo.to_cust_address, " & vbCrLf & _
"                      so_in_header_cargo.to_country, cust_master_1.NAME AS to_cust_name, sys_freight_master.name AS freight_name, sys_freight_master.address AS freight_address, " & vbCrLf & _
"                      sys_freight_master.tel1 AS freight_tel1, sys_freight_master.tel2 AS freight_tel2, sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, " & vbCrLf & _
"                      SO_IN_DETAIL.total_line_discount, SO_IN_DETAIL.total_cost, SO_IN_DETAIL.vat_mode, SO_IN_DETAIL.total, SO_IN_DETAIL.local_price, cust_master.EMAIL as cust_mail,SO_IN_HEADER.lpo_ref
FROM         sc_doc_terms RIGHT OUTER JOIN
                      SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN
                      cust_master INNER JOIN
                      SO_IN_HEADER AS SO_IN_HEADER ON cust_master.CODE = SO_IN_HEADER.CUST_CODE ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF ON " & vbCrLf & _
"                      sc_doc_terms.doc_ref = SO_IN_HEADER.DOC_REF AND sc_doc_terms.doc_type = SO_IN_HEADER.DOC_TYPE AND " & vbCrLf & _
"                      sc_doc_terms.branch_code = SO_IN_HEADER.branch_code LEFT OUTER JOIN" & vbCrLf & _
"                      cust_master AS cust_master_1 RIGHT OUTER JOIN" & vbCrLf & _
"                      sys_freight_master RIGHT OUTER JOIN" & vbCrLf & _
"                      so_in_header_cargo ON sys_freight_master.freight_code = so_in_header_cargo.freight_code ON cust_master_1.CODE = so_in_header_cargo.to_cust_code ON " & vbCrLf & _
"                      SO_IN_HEADER.DOC_REF = so_in_header_cargo.doc_ref LEFT OUTER JOIN" & vbCrLf & _
"                      sc_batch_item_trans LEFT OUTER JOIN" & vbCrLf & _
"                      sc_batch_item_master ON sc_batch_item_trans.batch_ref = sc_batch_item_master.batch_ref AND sc_batch_item_trans.item_code = sc_batch_item_master.item_code ON " & vbCrLf & _
"                      SO_IN_DETAIL.DOC_REF = sc_batch_item_trans.doc_ref AND SO_IN_DETAIL.TRN = sc_batch_item_trans.tranid LEFT OUTER JOIN" & vbCrLf & _
"                      Sales_Repr ON SO_IN_HEADER.Sales_man = Sales_Repr.Code "


        ' Customer and item each match one exact code through @custfrom and @itemf. Because the
        ' date filter uses BETWEEN on DOC_DATE, a document whose stored date carries a time after
        ' midnight falls outside a range that ends on that same day.
        sql = sql & " WHERE        (SO_IN_HEADER.DOC_TYPE = @doc_type) And (SO_IN_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_IN_HEADER.DOC_REF) And ISNULL(@codet, SO_IN_HEADER.DOC_REF)) And " & _
"                          (SO_IN_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_IN_HEADER.DOC_DATE) And ISNULL(CONVERT(datetime, @datet), SO_IN_HEADER.DOC_DATE)) And " & _
"                          (SO_IN_HEADER.CUST_CODE = ISNULL(@custfrom, SO_IN_HEADER.CUST_CODE)) And (SO_IN_DETAIL.ITEM_CODE = ISNULL(@itemf,SO_IN_DETAIL.ITEM_CODE))    "
        ' The status value is pasted inside "In ... )", so Usr_document_status1.Value() must
        ' return the complete parenthesised list, for example ('A','B'), or the statement will not
        ' parse.
        sql &= " And  (SO_IN_HEADER.status In " & Usr_document_status1.Value() & ")"
        sql &= " And (SO_IN_HEADER.doc_type =@doc_type )"

        ' A missing selection (Nothing) compares equal to "" in VB, so the branch condition is
        ' added only when a real branch value is chosen.
        If cmb_branch.SelectedValue <> "" Then sql &= " And  SO_IN_HEADER.branch_code=@branch_code "

        ' Lines come out in stamp order; the HTML summary does its own grouping, so it does not
        ' rely on this ordering.
        sql &= " order by SO_IN_DETAIL.stampdatetime "
        Return sql
    End Function

    ''' <summary>
    ''' Runs all report queries into one DataSet whose table names (Sales_Invoice_report,
    ''' COMPANY_MASTER, payment, jewelery_details, optical) are what the report and the HTML summary
    ''' look up. On any error it shows the message and returns Nothing, which btn_summary checks
    ''' for.
    ''' </summary>
    Public Function get_dataset(sender As System.Object) As DataSet
        Try


            Dim con As SqlConnection = GetConnection(60)
            Dim sql As String
            ' Late-bound read of the calling control's name; only the print and summary buttons
            ' keep the date range, while any other caller clears both dates, so the '' to NULL
            ' step removes the date filter.
            Dim senderName As Object = sender.name
            If senderName = "btnPrint" OrElse senderName = "btn_summary" Then
            Else
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If
            sql = Get_Sql()

            Dim cmd As New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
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
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            Dim ds As New DataSet
            ' Table 0 is this invoice-line table; later code uses Tables(0) and the name
            ' "Sales_Invoice_report" interchangeably.
            da.Fill(ds, "Sales_Invoice_report")
            cmd = New SqlCommand("Select * from company_master", con)
            cmd.CommandType = CommandType.Text
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "COMPANY_MASTER")
            Dim st As String
            ' Builds a quoted, comma-separated list of the found references for the IN clauses
            ' below, doubling any embedded quote. It has one entry per detail row, so lines from
            ' IN1, IN1 and IN2 give 'IN1','IN1','IN2'.
            For Each drr As DataRow In ds.Tables(0).Rows
                If IsNothing(st) Then
                    st = "'" & Replace(drr.Item("doc_ref").ToString(), "'", "''") & "'"
                Else
                    st = st + ",'" & Replace(drr.Item("doc_ref").ToString(), "'", "''") & "'"
                End If
            Next
            ' With no invoice rows the list becomes '', so IN ('') still parses and the follow-up
            ' queries return empty tables instead of failing.
            If IsNothing(st) Then st = "''"
            ' Fetches receipt-voucher lines whose collect_from_doc_ref is one of the reported
            ' invoices, joined to their voucher headers for date, pay mode and bank details.
            sql = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, " & vbCrLf & _
                         "                         acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref" & vbCrLf & _
"where acc_receipt_voucher_details.collect_from_doc_ref in (" & st & ")  ;"
            cmd = New SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "payment")
            ' Only the jewellery and optical business types add an extra table; for any other type
            ' the dataset holds just the three tables above.
            Select Case Business_type
                Case BusinessType.Jewellery
                    ' Jewellery specifications are matched on product_no against the barcodes of
                    ' the reported invoices' detail lines.
                    sql = "Select item_code, product_no, certification_no, total_weight, gold_weight, gold_type, gold_cost, no_of_pearls, pearls_weight, pearls_cost, chain, carat, chew, working_charge, baladyia, lab, diamond_cost, other, grn_doc_ref, grn_doc_tran_id, tag_price, total_cost From sc_jewelery_specifications where product_no in (select barcode from SO_IN_DETAIL where doc_ref in (" & st & ") ) ;"
                    cmd = New SqlCommand(sql, con)
                    cmd.CommandType = CommandType.Text
                    da = New SqlDataAdapter(cmd)
                    da.Fill(ds, "jewelery_details")
                Case BusinessType.Optical
                    sql = "SELECT     g_projects.doc_ref, g_projects.branch_code, g_projects.doc_date, g_projects.cust_code, g_projects.process, g_projects.lens_group, g_projects.exepdite, " & _
                       "                   g_projects.lens_type_l, g_projects.lens_type_r, g_projects.color, g_projects.perc, g_projects.spher_l, g_projects.spher_r, g_projects.cyl_l, g_projects.cyl_r, " & _
                       "                   g_projects.axis_l, g_projects.axis_r, g_projects.add_l, g_projects.add_r, g_projects.dia_l, g_projects.dia_r, g_projects.far_pd_l, g_projects.far_pd_r, " & _
                       "                   g_projects.near_pd_l, g_projects.near_pd_r, g_projects.prism_in_l, g_projects.prism_in_r, g_projects.prism_up_l, g_projects.prism_up_r, g_projects.decnt_l, " & _
                       "                   g_projects.decnt_r, g_projects.status, g_lens_treatment.lens_treatment, g_lens_add.addons, cust_master.NAME, SC_MAST.NAME AS item_right_name, " & _
                       "                   SC_MAST_1.NAME AS item_left_name, g_projects.inv_branch_code, g_projects.inv_ref, g_projects.other_ref, g_projects.pat_name, g_projects.trn, " & _
                       "                   g_projects.stampdatetime FROM         g_projects INNER JOIN " & _
                       "                   cust_master ON g_projects.cust_code = cust_master.CODE LEFT OUTER JOIN " & _
                       "                   SC_MAST ON g_projects.lens_type_r_item_code = SC_MAST.code LEFT OUTER JOIN " & _
                       "                   SC_MAST AS SC_MAST_1 ON g_projects.lens_type_l_item_code = SC_MAST_1.code LEFT OUTER JOIN " & _
                       "                   g_lens_treatment ON g_projects.doc_ref = g_lens_treatment.doc_ref AND g_projects.branch_code = g_lens_treatment.branch_code LEFT OUTER JOIN " & _
                       "                   g_lens_add ON g_projects.doc_ref = g_lens_add.doc_ref AND g_projects.branch_code = g_lens_add.branch_code  "
                    ' Optical job records are tied to invoices through inv_REF, so only jobs
                    ' already invoiced in this result appear.
                    sql &= "WHERE  (g_projects.inv_REF In (" & st & "))  ;"
                    cmd = New SqlCommand(sql, con)
                    cmd.CommandType = CommandType.Text
                    da = New SqlDataAdapter(cmd)
                    da.Fill(ds, "optical")
            End Select
            ' The connection is closed only if it is open, after all pools are cleared, and it is
            ' disposed in either case; this runs only on the success path.
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If

            ' Disposes only the last command created; the earlier command objects were replaced as
            ' the queries went on.
            cmd.Dispose()
            Return ds
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function



    Public Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try
            ' Passes the button as sender so get_dataset keeps the date filter.
            Dim ds As DataSet = get_dataset(sender)

            ' Fills the arabicnum placeholder with the base amount in words, with NULL treated as
            ' 0. BASE_AMT is a header value, so each line of an invoice gets the same text.
            For Each r As DataRow In ds.Tables("Sales_Invoice_report").Rows
                r.Item("arabicnum") = NumericToLiteral.Convert(CDec(IsNull(r.Item("base_amt"), 0)), False, "", "")
            Next

            Dim v_form As New frmReports_Viewer
            Dim myReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument()
            Dim ReportPath = ""


            ' Index 1 picks the cargo layout and any other index the normal one. A language id of
            ' 1 selects the English files and anything else the Arabic ones. A .rpt file under
            ' Report_Path takes priority, and the compiled-in report class is used only when that
            ' file does not exist.
            Select Case ComboBox1.SelectedIndex
                Case 1 'Cargo Design
                    If default_language_master_id <> 1 Then
                        ReportPath = con().Report_Path + "\SalesInvoice_Report_ar_cargo.rpt"
                        If Not File.Exists(ReportPath) Then
                            myReport = New SalesInvoice_Report_ar_cargo
                        Else
                            ' OpenReportByTempCopy opens a temporary copy of the file rather than
                            ' the file on disk.
                            myReport.Load(ReportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                        End If
                    Else
                        ReportPath = con().Report_Path + "\SalesInvoice_Report_en_cargo.rpt"
                        If Not File.Exists(ReportPath) Then
                            myReport = New SalesInvoice_Report_en_cargo
                        Else
                            myReport.Load(ReportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                        End If
                    End If
                Case Else 'Normal Design
                    If default_language_master_id <> 1 Then
                        ReportPath = con().Report_Path + "\SalesInvoice_Report_ar.rpt"
                        If Not File.Exists(ReportPath) Then
                            myReport = New SalesInvoice_Report_en
                        Else
                            myReport.Load(ReportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                        End If
                    Else
                        ReportPath = con().Report_Path + "\SalesInvoice_Report_en.rpt"
                        If Not File.Exists(ReportPath) Then
                            myReport = New SalesInvoice_Report_en
                        Else
                            myReport.Load(ReportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                        End If
                    End If
            End Select

            ''************END OF LANGUAGE CODE **********************

            myReport.SetDataSource(ds)

            ' Every subreport first receives the whole dataset.
            For i As Integer = 0 To myReport.Subreports.Count - 1
                myReport.Subreports(i).SetDataSource(ds)
            Next
            ' The subreport named payment then has its payment table rebound explicitly to the
            ' payment rows.
            For i As Integer = 0 To myReport.Subreports.Count - 1
                If myReport.Subreports(i).Name = "payment" Then
                    myReport.Subreports(i).Database.Tables("payment").SetDataSource(ds.Tables("payment"))
                End If
            Next
            ' The main report must define a payment table; if it does not, this call throws and
            ' the Catch below shows the message, so no report is shown.
            myReport.Database.Tables("payment").SetDataSource(ds.Tables("payment"))
            ' Extra tables are bound only for the business type that filled them, matching the
            ' Select Case in get_dataset; the optical rows also go to the subreport named
            ' optical_details.
            Select Case Business_type
                Case BusinessType.Optical

                    myReport.Database.Tables("optical").SetDataSource(ds.Tables("optical"))
                    For i As Integer = 0 To myReport.Subreports.Count - 1
                        If myReport.Subreports(i).Name = "optical_details" Then
                            myReport.Subreports(i).SetDataSource(ds.Tables("optical"))
                        End If
                    Next

                Case BusinessType.Jewellery
                    myReport.Database.Tables("jewelery_details").SetDataSource(ds.Tables("jewelery_details"))

            End Select

            ' The header parameter follows the same language rule as the layout choice, with
            ' Arabic text for any language id other than 1.
            If default_language_master_id <> 1 Then
                myReport.SetParameterValue("header", "فاتورة بيع")
            Else
                myReport.SetParameterValue("header", "Sales Invoice")
            End If
            myReport.SetParameterValue("curr", Default_Currency_Decimal)

            ' A null user name is sent as an empty string so the username parameter is always set.
            If Not IsNothing(user_name) Then
                myReport.SetParameterValue("username", user_name)
            Else
                myReport.SetParameterValue("username", "")
            End If

            myReport.SetParameterValue("user", usr_id & " - " & user_name)


            ' In export mode the report is rendered to a PDF stream and handed to ReadFully; the
            ' viewer form created above is never shown, so it is disposed here.
            If ExportMode Then
                ReadFully(myReport.ExportToStream(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat))
                v_form.Dispose()
            Else
                v_form.CrystalReportViewer1.ReportSource = myReport
                v_form.Show()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both reference boxes; the picked value goes to ActiveControl, which is whichever
    ''' box was double-clicked. The doc_type value is quote-doubled before it is placed in the
    ''' lookup SQL.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Dim h As New FrmHelp
        h.PosHelp("Select distinct doc_ref,cust_name from SO_IN_HEADER WHERE DOC_TYPE='" & Replace(doc_type, "'", "''") & "'", FrmHelp.Tables.SO_IN_HEADER, "doc_type", doc_type, 1, _
                   New String() {"doc_ref", "cust_name"})

        If h.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Column 0 of the chosen row is doc_ref, following the column order passed to PosHelp
            ' above.
            ActiveControl.Text = h.DataGridRow.Cells(0).Value
        Else
            h.Close()
        End If
    End Sub

    Private Sub txtCust_CodeFrom_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCust_CodeFrom.TextChanged
    End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim cf As New Cus_List_Help
        If cf.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCust_CodeFrom.Text = cf.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = cf.Selected_Customer.Cells("Name").Value
        End If
    End Sub

    Private Sub txt_item_code_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txt_item_code.DoubleClick
        Dim h As New Items_HelpBarcode(True, Nothing, False)
        h.Find_Item_Master = True
        h.Default_Price_List_code = Default_Price_List_code
        h.BringToFront()
        h.TXTFIND.Focus()
        If h.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_item_code.Text = h.DataGridView1.CurrentRow.Cells("code").Value
            txt_item_name.Text = h.DataGridView1.CurrentRow.Cells("name").Value
        End If

    End Sub

    ''' <summary>
    ''' Exits quietly when get_dataset returned Nothing after showing its error.
    ''' </summary>
    Private Sub btn_summary_Click(sender As System.Object, e As System.EventArgs) Handles btn_summary.Click
        Dim ds As DataSet = get_dataset(sender)
        If ds Is Nothing Then Exit Sub
        Print_HTML_Report(ds)
    End Sub
    ''' <summary>
    ''' Writes a self-contained HTML page and shows it in a preview form. The company name comes
    ''' from the first COMPANY_MASTER row, so an empty company table throws here.
    ''' </summary>
    Public Sub Print_HTML_Report(e As DataSet)
        Dim ComapanyName As String = e.Tables("COMPANY_MASTER").Rows(0)("NAME")
        Dim fromdate As String = MaskedTextBox1.Text
        Dim todate As String = MaskedTextBox2.Text
        Dim subhead As String = "Item Sales Document Summary"
        Dim html As String
        ''''''''''''''''''''''''''Title Start''''''''''''''''''''''''''''''''''''
        html = "<!DOCTYPE html>
      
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


                    <h1>" & ComapanyName & "</h1>
                    <h1>" & subhead & "</h1>
                   <div> <h4> From Date " & fromdate & "</h4>
                    <h4> To Date " & todate & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        ' Column headers; the seven columns here match the colspan of 7 used for each customer
        ' heading row.
        html &= " <table id='orders' > 
            <tr>
                <th>Document Header</th>
                <th>Description</th>
                <th>Qty</th>
                <th class='amount'>Price</th>
                <th class='amount'>Discount</th>
                <th class='amount'>Vat Amt</th>
                <th class='amount'>Total</th>
                        </tr>"
        ' These are grand totals over every customer and document, written once in the footer row;
        ' they start at zero as Decimal defaults.
        Dim totalvat As Decimal
        Dim totalDisc As Decimal
        Dim totalvatanbBAse As Decimal
        ' Walks distinct customer code and name pairs. For each customer the view is filtered to
        ' that customer, and the distinct documents are taken from that filtered view.
        For Each drd As DataRow In e.Tables(0).DefaultView.ToTable(True, "CUST_CODE", "CUST_NAME").Rows
            Dim cust_code As String = drd.Item("CUST_CODE")
            html = vbCrLf & html &
                " <td class='cust_group' colspan = '7' >" & cust_code & "  " & drd.Item("CUST_NAME") & "</td>"
            e.Tables(0).DefaultView.RowFilter = "cust_code='" & cust_code & "'"
            For Each drd2 As DataRow In e.Tables(0).DefaultView.ToTable(True, "doc_ref", "DOC_DATE").Rows
                ' This filter replaces the customer filter with a filter on the document alone, so
                ' the rows below are all lines of that document.
                e.Tables(0).DefaultView.RowFilter = "doc_ref='" & drd2.Item("doc_ref") & "'"
                Dim counter As Integer = 0
                Dim doc_ref As String = drd2.Item("doc_ref")

                ' The number of lines in the document sets the rowspan. For example, an invoice
                ' with 3 lines gives rowspan 3, and only the first line (counter 0) writes the
                ' reference and date cell.
                Dim count As Integer = e.Tables(0).DefaultView.ToTable.Select("doc_ref='" & doc_ref & "'").Length

                For Each drd3 As DataRow In e.Tables(0).DefaultView.ToTable.Rows
                    If counter = 0 Then
                        html &= "<tr><td rowspan = '" & count & "'><p>" & drd2.Item("doc_ref") & " </p><p>" & drd2.Item("DOC_DATE") & "</p>"
                    End If
                    ' A NULL in tran_vat_amt, DTL_DISC_AMT or FOR_TOT_AMT throws here, because DBNull
                    ' cannot be added to a Decimal.
                    totalvat += drd3.Item("tran_vat_amt")
                    ' Discount and FOR_TOT_AMT totals add up the same per-line values that are
                    ' shown in the row.
                    totalDisc += drd3.Item("DTL_DISC_AMT")
                    totalvatanbBAse += drd3.Item("FOR_TOT_AMT")

                    html &= "</td><td>" & drd3.Item("ITEM_DESCR") & "</td><td>" & drd3.Item("ITEM_QTY") & "</td><td class='amount'>" & drd3.Item("ITEM_PRICE_FOR") & "</td><td class='amount'>" & drd3.Item("DTL_DISC_AMT") & "</td><td class='amount'>" & drd3.Item("tran_vat_amt") & "</td><td class='amount'>" & drd3.Item("FOR_TOT_AMT") & "</td></tr> "
                    counter = counter + 1
                Next

            Next
        Next


        ' The footer shows the grand totals under the Discount, Vat Amt and Total columns and
        ' leaves the other columns blank.
        html &= "<tr>
                          <th>Total</th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th class='amount'>" & totalDisc & "</th>
                          <th class='amount'>" & totalvat & "</th>
                          <th class='amount'>" & totalvatanbBAse & "</th>
                      </tr>"
        html &= " </table>    "

        html &= "
            </body>
        </html>"
        Dim html_preview = New frm_html_preview
        ' The finished HTML string is assigned directly as the browser document text rather than
        ' being written to a file.
        html_preview.WebBrowser1.DocumentText = html
        html_preview.Show()
    End Sub

End Class
