' Produces the sales-return report. The form collects document-reference, date, customer and
' branch filters, and btnPrint_Click does the rest in order. Get_RPT picks a Crystal Reports
' document, and the tables that report declares decide whether get_dataset (the SQL from Get_Sql)
' or getNewDataset (SalesInvoiceReportDataService) fills the DataSet. Each report row then gets
' its QR and amount-in-words columns, and BindDataSetToReportAndSubreports and TrySetParameter
' feed the report before it is exported to PDF or shown in a viewer. The two date boxes hold the
' date filters and are also checked and cleared by the Validated handlers.
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Public Class frmSalesReturn_Report
    Dim status1 As Boolean = True
    Dim status2 As Boolean = True

    Dim dd1, mm1, yy1 As String
    Dim sDate1 As String
    Dim dd2, mm2, yy2 As String
    Dim sDate2 As String

    Dim dDateF1 As Date
    Dim dDateF2 As Date

    ''' <summary>
    ''' validInput sets each flag to False when its date box is blank and True otherwise, so a False
    ''' flag means that side of the date range is open.
    ''' </summary>
    Dim boolDate1, boolDate2 As Boolean
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub frmSalesReturn_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Fills the branch combo before the dates are set; its SelectedValue later becomes the
        ' branch filter in both data paths.
        Code.load_branches(cmb_branch, True)


        ' Both boxes default to today in GlobalDatedFromat, so an unchanged form reports only
        ' today's returns.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Disposing the form closes it and releases its controls.
        Me.Dispose()

    End Sub

    Function Get_Sql() As String
        Dim sqlstr As String = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;if @custfrom='' set @custfrom=null;if @custto='' set @custto=null;if @itemf	=	''		set @itemf = null ;if @itemt	=	''		set @itemt = null;if @branch_code='' set @branch_code=null;"

        ' Detail lines are inner-joined to their header and customer; payment account, document
        ' terms, cargo and freight, batch and sales rep are outer joins, so missing rows there
        ' leave NULL columns instead of dropping lines. The batch join is on doc_ref plus tranid,
        ' so a line with several batch rows appears once per batch. qr and arabicnum are returned
        ' empty and filled in btnPrint_Click. Format carries Default_Currency_Decimal as an int
        ' for the report.
        sqlstr = sqlstr & " SELECT        (SELECT        descr  FROM            SC_BAR_CODE  WHERE        (Bar_code = SO_IN_DETAIL.barcode)) AS barcode_caption, '' AS qr, CONVERT(int, " & Default_Currency_Decimal & ") AS Format,  " & _
"(SELECT        ar_descr   FROM            SC_MAST   WHERE        (code = SO_IN_DETAIL.ITEM_CODE)) AS ITEM_DESCR_AR, N'' AS arabicnum, SO_IN_HEADER.status, SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.ITEM_UNIT, SO_IN_DETAIL.ITEM_FACTOR,  SO_IN_DETAIL.DISC_AMT AS DTL_DISC_AMT, SO_IN_DETAIL.FOR_TOT_AMT, SO_IN_DETAIL.ITEM_PRICE_FOR, SO_IN_HEADER.DOC_REF, SO_IN_HEADER.DOC_DATE, SO_IN_HEADER.CUST_CODE,   SO_IN_HEADER.TEL, SO_IN_HEADER.MOBILE, SO_IN_HEADER.TRAN_AMT, SO_IN_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_IN_DETAIL.ITEM_QTY, SO_IN_DETAIL.ITEM_DESCR,   SO_IN_HEADER.CUST_NAME, SO_IN_HEADER.ADDRESS, SO_IN_HEADER.DOC_TYPE, SO_IN_HEADER.cust_ref, SO_IN_HEADER.LPO_NO, SO_IN_DETAIL.serv, SO_IN_HEADER.ANAL1,  cust_master.fax AS cust_fax, SO_IN_HEADER.Sales_man, SO_IN_HEADER.vat_amt, SO_IN_HEADER.BASE_AMT, SO_IN_DETAIL.vat_amt AS tran_vat_amt,  SO_IN_HEADER.sales_man_name AS [sales_man Name], cust_master.vat_ref, SO_IN_DETAIL.ITEM_PRICE, SO_IN_HEADER.customer_balance AS balance, Sales_Repr.Mobile AS sales_man_mobile,  SO_IN_DETAIL.barcode AS Bar_code, ISNULL(SO_IN_DETAIL.comment, '') AS comment, sc_batch_item_master.batch_ref, sc_batch_item_master.expire_date, (SELECT        TOP (1) CUR_PRICE   FROM            SO_sALES_DETAIL  WHERE        (Price_Code = 'RTL') AND (barcode = SO_IN_DETAIL.barcode)) AS other_price, SO_IN_HEADER.modifiy_date as stampdatetime , ISNULL(SO_IN_DETAIL.package_trn, 0) AS package_trn,    so_in_header_cargo.freight_code, so_in_header_cargo.from_cust_code, so_in_header_cargo.from_cust_mobile, so_in_header_cargo.from_cust_address, so_in_header_cargo.from_country,  so_in_header_cargo.to_cust_code, so_in_header_cargo.to_cust_mobile, so_in_header_cargo.to_cust_address, so_in_header_cargo.to_country, cust_master_1.NAME AS to_cust_name,  sys_freight_master.name AS freight_name, sys_freight_master.address AS freight_address, sys_freight_master.tel1 AS freight_tel1, sys_freight_master.tel2 AS freight_tel2,  sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, SO_IN_DETAIL.total_line_discount, SO_IN_DETAIL.total_cost, SO_IN_DETAIL.vat_mode, SO_IN_DETAIL.total,  SO_IN_DETAIL.local_price, cust_master.EMAIL AS cust_mail, SO_IN_HEADER.lpo_ref, ISNULL(SO_IN_HEADER.payment_acc_ref, N'0') AS payment_acc_ref,  acc_master.acc_name AS payment_acc_name FROM    acc_master RIGHT OUTER JOIN   SO_IN_DETAIL AS SO_IN_DETAIL INNER JOIN  cust_master INNER JOIN   SO_IN_HEADER AS SO_IN_HEADER ON cust_master.CODE = SO_IN_HEADER.CUST_CODE ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF ON  acc_master.acc_ref = SO_IN_HEADER.payment_acc_ref LEFT OUTER JOIN   sc_doc_terms ON SO_IN_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_IN_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND   SO_IN_HEADER.branch_code = sc_doc_terms.branch_code LEFT OUTER JOIN   cust_master AS cust_master_1 RIGHT OUTER JOIN  sys_freight_master RIGHT OUTER JOIN  so_in_header_cargo ON sys_freight_master.freight_code = so_in_header_cargo.freight_code ON cust_master_1.CODE = so_in_header_cargo.to_cust_code ON    SO_IN_HEADER.DOC_REF = so_in_header_cargo.doc_ref LEFT OUTER JOIN  sc_batch_item_trans LEFT OUTER JOIN   sc_batch_item_master ON sc_batch_item_trans.batch_ref = sc_batch_item_master.batch_ref AND sc_batch_item_trans.item_code = sc_batch_item_master.item_code ON   SO_IN_DETAIL.DOC_REF = sc_batch_item_trans.doc_ref AND SO_IN_DETAIL.TRN = sc_batch_item_trans.tranid LEFT OUTER JOIN  Sales_Repr ON SO_IN_HEADER.Sales_man = Sales_Repr.Code "
        ' Date text reaches SQL Server as a string and is turned into a date by CONVERT there, so
        ' its layout must be one the server accepts. The customer and item filters match a single
        ' code, not a range. The branch filter uses IS NULL OR, so NULL means every branch.
        sqlstr = sqlstr & " WHERE        (SO_IN_HEADER.DOC_TYPE = @doc_type) And (SO_IN_HEADER.DOC_REF BETWEEN ISNULL(@codef, SO_IN_HEADER.DOC_REF) And ISNULL(@codet, SO_IN_HEADER.DOC_REF)) And                           (SO_IN_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), SO_IN_HEADER.DOC_DATE) And ISNULL(CONVERT(datetime, @datet), SO_IN_HEADER.DOC_DATE)) And                           (SO_IN_HEADER.CUST_CODE = ISNULL(@custfrom, SO_IN_HEADER.CUST_CODE)) And (SO_IN_DETAIL.ITEM_CODE = ISNULL(@itemf,SO_IN_DETAIL.ITEM_CODE)) And (@branch_code IS NULL OR SO_IN_HEADER.branch_code = @branch_code)    "

        ' The status list is pasted in as text, so Usr_document_status1.Value() must return a
        ' complete parenthesised list that can follow In.
        sqlstr += " And  (SO_IN_HEADER.status In " & Usr_document_status1.Value() & ")"
        ' Lines come back in detail insertion order across all documents, not grouped by document.
        sqlstr = sqlstr & " order by SO_IN_DETAIL.stampdatetime "
        Return sqlstr
    End Function
    ''' <summary>
    ''' Fills four named tables in this order: Sales_Invoice_report, COMPANY_MASTER, payment and
    ''' jewelery_details. The last two are keyed on the doc_refs found in the first table, so the
    ''' first query must run first. On any exception it shows the message and returns Nothing.
    ''' </summary>
    Function get_dataset(ByVal sender As System.Object) As DataSet
        Dim con As SqlConnection = Nothing
        Dim Command As SqlCommand = Nothing
        Try
            ' SqlDataAdapter.Fill opens a closed connection itself and closes it again afterwards,
            ' so no explicit Open is needed here.
            con = Code.GetConnection(60)
            Dim sqlstr As String
            Dim Adapter As SqlDataAdapter
            Dim DS As DataSet

            ' Late-bound member access: sender must be an object with a name property, such as a
            ' button.
            Dim btnName = sender.name

            ' Only btnPrint and btn_summary keep the typed dates. Any other caller blanks both
            ' boxes on screen, which turns the date parameters into NULL and includes every date.
            If btnName = "btnPrint" OrElse btnName = "btn_summary" Then
            Else
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If

            sqlstr = Get_Sql.ToString()

            Command = New SqlCommand(sqlstr, con)
            Command.CommandType = CommandType.Text
            ' All values are bound as strings straight from the controls; blank text stays '' and
            ' is turned into NULL by the preamble of Get_Sql.
            Command.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            Command.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)
            Command.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            Command.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            Command.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            Command.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            Command.Parameters.AddWithValue("@doc_type", "SR")
            ' Both item parameters are empty, so the item filter is always off in this path.
            Command.Parameters.AddWithValue("@itemf", "")
            Command.Parameters.AddWithValue("@itemt", "")
            ' A missing branch selection becomes '' and then NULL, which selects all branches.
            Command.Parameters.AddWithValue("@branch_code", mycon.IsNull(cmb_branch.SelectedValue, ""))

            Adapter = New SqlDataAdapter
            Adapter.SelectCommand = Command
            DS = New DataSet
            ' btnPrint_Click looks for this table name when the report does not use SO_IN_HEADER,
            ' and it is DS.Tables(0) in the loop below.
            Adapter.Fill(DS, "Sales_Invoice_report")


            ' The whole company_master table is loaded for the report's company fields.
            Command = New SqlCommand("Select * from company_master", con)
            Command.CommandType = CommandType.Text
            Adapter = New SqlDataAdapter(Command)
            Adapter.Fill(DS, "COMPANY_MASTER")

            ' Builds a quoted, comma-separated IN list of the returned doc_refs, doubling single
            ' quotes so each ref stays a valid SQL literal. Rows R1, R1, R2 give 'R1','R1','R2';
            ' the duplicates come from one row per line and do not change an IN match.
            Dim temp As String
            For Each r As DataRow In DS.Tables(0).Rows
                If IsNothing(temp) Then
                    temp = "'" & Replace(r("doc_ref").ToString(), "'", "''") & "'"
                Else
                    temp &= ",'" & Replace(r("doc_ref").ToString(), "'", "''") & "'"
                End If
            Next
            ' With no rows, a single '' keeps the IN list syntactically valid.
            If IsNothing(temp) Then temp = "''"
            ' Receipt voucher lines whose collect_from_doc_ref is one of the returned documents,
            ' joined to their voucher header for payment mode, bank and reference.
            sqlstr = "SELECT   acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                         acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
where acc_receipt_voucher_details.collect_from_doc_ref in (" & temp & ")  ;"
            Command = New SqlCommand(sqlstr, con)
            Command.CommandType = CommandType.Text
            Adapter = New SqlDataAdapter(Command)
            Adapter.Fill(DS, "payment")
            ' Jewellery specifications for every barcode on the returned documents, matched by
            ' product_no against SO_IN_DETAIL.barcode.
            sqlstr = "Select item_code, product_no, certification_no, total_weight, gold_weight, gold_type, gold_cost, no_of_pearls, pearls_weight, pearls_cost, chain, carat, chew, working_charge, baladyia, lab, diamond_cost, other, grn_doc_ref, grn_doc_tran_id, tag_price, total_cost From sc_jewelery_specifications where product_no in (select barcode from SO_IN_DETAIL where doc_ref in (" & temp & ") ) ;"
            Command = New SqlCommand(sqlstr, con)
            Command.CommandType = CommandType.Text
            Adapter = New SqlDataAdapter(Command)
            Adapter.Fill(DS, "jewelery_details")

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    ' ClearAllPools empties every SqlClient connection pool in the process, not
                    ' only the one this connection came from.
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            Command.Dispose()
            Return DS
        Catch ex As Exception
            ' The caller gets Nothing after this branch; btnPrint_Click checks for Nothing before
            ' touching the tables.
            If Command IsNot Nothing Then Command.Dispose()
            If con IsNot Nothing Then con.Dispose()
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' TEST-APPLICATION SHEET الدالة التوضيحية — للداتاسيت الجديدة و SQL الجديد
    ''' </summary>
    Private Function getNewDataset(ByVal sender As System.Object) As DataSet
        ' Unlike get_dataset, blank boxes become Nothing and values are trimmed here, and the date
        ' boxes are never cleared, whatever the sender.
        Dim svc As New SalesInvoiceReportDataService()
        Dim f As New SalesInvoiceReportDataService.Filters With {
            .DocType = "SR",
            .CodeFrom = If(String.IsNullOrWhiteSpace(txtDocRefFrom.Text), Nothing, txtDocRefFrom.Text.Trim()),
            .CodeTo = If(String.IsNullOrWhiteSpace(txtDocRefTo.Text), Nothing, txtDocRefTo.Text.Trim()),
            .DateFrom = If(String.IsNullOrWhiteSpace(MaskedTextBox1.Text), Nothing, MaskedTextBox1.Text.Trim()),
            .DateTo = If(String.IsNullOrWhiteSpace(MaskedTextBox2.Text), Nothing, MaskedTextBox2.Text.Trim()),
            .CustFrom = If(String.IsNullOrWhiteSpace(txtCust_CodeFrom.Text), Nothing, txtCust_CodeFrom.Text.Trim()),
            .ItemFrom = Nothing,
            .BranchCode = If(cmb_branch.SelectedValue Is Nothing, Nothing, cmb_branch.SelectedValue.ToString())
        }
        ' The service also receives the sender, Code.Business_type and the same status-list text
        ' the older path pastes into its SQL; its DataSet is returned as is.
        Return svc.GetDataSetSeparate(sender, f, Code.Business_type, Usr_document_status1.Value())
    End Function

    Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim dpc As ReportDocument = Nothing
        Try
            ' The report is loaded first because its table list decides which data path runs.
            dpc = Get_RPT()

            'TEST-APPLICATION SHEET هل التقرير يستخدم أعمدة الجدول الجديد؟
            Dim useNew As Boolean = dpc.Database.Tables.Cast(Of CrystalDecisions.CrystalReports.Engine.Table)().Any(Function(t) t.Name.Equals("SO_IN_HEADER", StringComparison.OrdinalIgnoreCase))
            ' The rows of this table get the QR and words columns below, so it must match the name
            ' the chosen data path produces.
            Dim reportTableName As String = If(useNew, "SO_IN_HEADER", "Sales_Invoice_report")
            'TEST-APPLICATION SHEET اختر مصدر البيانات: جديد أو قديم
            Dim ds_rpt As DataSet = If(useNew, getNewDataset(sender), get_dataset(sender))

            'TEST-APPLICATION SHEET Binding to reports
            If ds_rpt IsNot Nothing AndAlso ds_rpt.Tables.Contains(reportTableName) Then
                ' Errors are caught per row, so a row that cannot be processed keeps its empty qr
                ' and arabicnum and the loop moves on.
                For Each r As DataRow In ds_rpt.Tables(reportTableName).Rows
                    Try
                        ' Called once per row with the company name label text and
                        ' Company_Vat_Ref.
                        LanriDex.SolviLorQR.SetQR(r, LanriDex.SolviLorQR.Bill_Type.BackOffice, Old_Program.frmfirst.lbl_companyname.Text, Company_Vat_Ref)
                        ' A NULL base_amt is passed as 0, and the converted text goes into the
                        ' arabicnum placeholder column.
                        r("arabicnum") = NumericToLiteral.Convert(mycon.IsNull(r("base_amt"), 0), False, "", "")
                    Catch ex As Exception
                    End Try
                Next
                ' Commits the row edits so the DataSet has no pending changes when handed to the
                ' report.
                ds_rpt.AcceptChanges()
            End If
            BindDataSetToReportAndSubreports(dpc, ds_rpt)
            Dim header As String
            ' Language id 1 gets the English header; any other id gets the Arabic text.
            If default_language_master_id <> 1 Then header = "مرتجع مبيعات" Else header = "Sales Return"
            ' Each parameter is set only on the documents that define it, so one report layout may
            ' skip some of these without error.
            TrySetParameter(dpc, "header", header)
            TrySetParameter(dpc, "curr", Default_Currency_Decimal)
            Dim user As String
            ' A missing user name becomes "", so the user parameter then reads as the id followed
            ' by " - ".
            If IsNothing(user_name) Then
                user = ""
            Else
                user = user_name
            End If
            TrySetParameter(dpc, "username", user)
            TrySetParameter(dpc, "user", usr_id & " - " & user)

            ' In export mode no viewer keeps the report, so it is closed and disposed in the
            ' Finally here, even if the export throws.
            If Code.ExportMode = True Then
                ' Export mode

                Dim exportStream As Stream = Nothing
                Try
                    ' The report is rendered to a PDF stream, and ReadFully is given the stream
                    ' before it is disposed.
                    exportStream = dpc.ExportToStream(ExportFormatType.PortableDocFormat)
                    ReadFully(exportStream)
                Finally
                    If exportStream IsNot Nothing Then exportStream.Dispose()
                    dpc.Close()
                    dpc.Dispose()
                    dpc = Nothing
                End Try
                Exit Sub
            Else
                ' Regular viewer mode

                Dim crv As New frmReports_Viewer
                ' In viewer mode the report must stay open while shown, so closing and disposing
                ' are left to the viewer's FormClosed event.
                AddHandler crv.FormClosed, Sub(_s, _e)
                                               Try
                                                   dpc.Close()
                                               Finally
                                                   dpc.Dispose()
                                               End Try
                                           End Sub
                crv.CrystalReportViewer1.ReportSource = dpc
                ' Lets a refresh in the viewer keep the parameter values set above instead of
                ' prompting for them.
                crv.CrystalReportViewer1.ReuseParameterValuesOnRefresh = True
                crv.Show()

            End If
        Catch ex As SqlClient.SqlException

            ' In a single-line If, both statements after Then run only when dpc exists.
            If dpc IsNot Nothing Then dpc.Close() : dpc.Dispose()
            MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        Catch ex As Exception

            If dpc IsNot Nothing Then dpc.Close() : dpc.Dispose()
            MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    'TEST-APPLICATION SHEET توحيد الروابط Binding + Subreports
    Private Sub TrySetParameter(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal paramName As String, ByVal value As Object)
        ' Sets a parameter on the main report and on each subreport that declares it, matching
        ' names case-insensitively. Each document is searched first, because calling
        ' SetParameterValue for a name it lacks would throw. Any remaining exception is swallowed,
        ' so a failed parameter never stops printing.
        Try
            If rpt Is Nothing OrElse String.IsNullOrWhiteSpace(paramName) Then Return

            'TEST-APPLICATION SHEET نحاول إيجاد PF في نفس المستند
            Dim main As Boolean = False
            For Each pf As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In rpt.DataDefinition.ParameterFields
                If pf.ParameterFieldName.Equals(paramName, StringComparison.OrdinalIgnoreCase) Then
                    main = True
                    Exit For
                End If
            Next
            ' The subreports are searched even when the main report has the parameter, so the same
            ' value can reach every document that declares it.
            If main Then rpt.SetParameterValue(paramName, value)

            'TEST-APPLICATION SHEET نحاول إيجاد PF داخل الـ Subreports
            For i As Integer = 0 To rpt.Subreports.Count - 1
                Dim sub1 = rpt.Subreports(i)
                ' Subreports are checked one by one; a Nothing entry is skipped.
                If sub1 Is Nothing Then Continue For
                Dim found As Boolean = False
                For Each pf As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In sub1.DataDefinition.ParameterFields
                    If pf.ParameterFieldName.Equals(paramName, StringComparison.OrdinalIgnoreCase) Then
                        found = True
                        Exit For
                    End If
                Next
                ' A subreport gets the value only when it declares the parameter itself.
                If found Then sub1.SetParameterValue(paramName, value)
            Next
        Catch
            'TEST-APPLICATION SHEET تجاهل أي خطأ عند تعيين Parameter (اسم غير موجود مثلاً)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the whole DataSet to the main report and to each subreport. Crystal Reports pairs
    ''' report tables with DataSet tables by name, so the tables made by get_dataset or the service
    ''' must carry the names the layouts expect. Each step has its own Try, so one failing table or
    ''' subreport does not stop the others; only an error outside those, such as in SetDataSource on
    ''' the main report, reaches the message box.
    ''' </summary>
    Private Sub BindDataSetToReportAndSubreports(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal ds As DataSet)
        Try
            'TEST-APPLICATION SHEET مسح اتصالات قديمة
            Try : rpt.DataSourceConnections.Clear() : Catch : End Try
            'TEST-APPLICATION SHEET ربط الداتاسيت بكل التقارير
            rpt.SetDataSource(ds)

            'TEST-APPLICATION SHEET تحسين التوافقية: ضبط Location لكل الجداول
            For Each t As CrystalDecisions.CrystalReports.Engine.Table In rpt.Database.Tables
                ' Setting Location to the table's own name points each report table at the DataSet
                ' table of the same name.
                Try : t.Location = t.Name : Catch : End Try
            Next

            'TEST-APPLICATION SHEET كرر نفس المعالجة لأي Subreports إن وُجدت
            For Each sub1 As CrystalDecisions.CrystalReports.Engine.ReportDocument In rpt.Subreports
                Try
                    ' Each subreport is bound to the full DataSet and takes the tables it needs by
                    ' name.
                    sub1.SetDataSource(ds)
                    For Each t As CrystalDecisions.CrystalReports.Engine.Table In sub1.Database.Tables
                        Try : t.Location = t.Name : Catch : End Try
                    Next
                Catch
                End Try
            Next
        Catch ex As Exception
            MsgBox("BindDataSetToReportAndSubreports: " & ex.Message, MsgBoxStyle.Critical, "BindDataSetToReportAndSubreports", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the layout by Code.Business_type and default_language_master_id. A .rpt file under
    ''' mycon.con.Report_Path is loaded when it exists; otherwise a report class built into the
    ''' program is used, so printing works without external files.
    ''' </summary>
    Function Get_RPT() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
        rpt = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim path As String

        Select Case Code.Business_type
            ' The value 8 selects the files with dental in their names.
            Case 8
                If default_language_master_id <> 1 Then
                    path = mycon.con.Report_Path & "\SalesInvoice_Report_dental_ar.rpt"
                    If Not File.Exists(path) Then
                        rpt = New SalesInvoice_Report_dental_en
                    Else
                        rpt.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    path = mycon.con.Report_Path & "\SalesInvoice_Report_dental_en.rpt"
                    If Not File.Exists(path) Then
                        rpt = New SalesInvoice_Report_dental_en
                    Else
                        rpt.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If
                End If
            ' The value 4 selects the files with optical in their names.
            Case 4
                If default_language_master_id <> 1 Then
                    path = mycon.con.Report_Path & "\SalesInvoice_Report_ar_optical.rpt"
                    If Not File.Exists(path) Then
                        rpt = New SalesInvoice_Report_ar_optical
                    Else
                        rpt.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    path = mycon.con.Report_Path & "\SalesInvoice_Report_en_optical.rpt"
                    If Not File.Exists(path) Then
                        rpt = New SalesInvoice_Report_en_optical
                    Else
                        rpt.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If
                End If
            ' The value 2 selects the files with jewellery in their names, whose layouts pair with
            ' the jewelery_details table.
            Case 2
                If default_language_master_id <> 1 Then
                    path = mycon.con.Report_Path & "\SalesInvoice_Report_ar_jewellery.rpt"
                    If Not File.Exists(path) Then
                        rpt = New SalesInvoice_Report_ar_jewellery
                    Else
                        rpt.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    path = mycon.con.Report_Path & "\SalesInvoice_Report_en_Jewellery.rpt"
                    If Not File.Exists(path) Then
                        rpt = New SalesInvoice_Report_en_Jewellery
                    Else
                        rpt.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If
                End If
            ' Every other business type uses the general sales-invoice layouts.
            Case Else
                If default_language_master_id <> 1 Then
                    path = mycon.con.Report_Path & "\SalesInvoice_Report_ar.rpt"
                    If Not File.Exists(path) Then
                        rpt = New SalesInvoice_Report_en
                    Else
                        rpt.Load(path, OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    path = mycon.con.Report_Path & "\SalesInvoice_Report_en.rpt"
                    If Not File.Exists(path) Then
                        rpt = New SalesInvoice_Report_en
                    Else
                        ' Only this branch loads a temporary copy of the file; all the others open
                        ' the file directly.
                        rpt.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
        End Select
        Return rpt
    End Function


    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick
        Dim pop As pop_find = New pop_find
        ' The lookup lists only SO_IN_HEADER documents of type SR, with the customer name, and
        ' copies the chosen doc_ref into the lower bound.
        pop.Find("select doc_ref,doc_date ,(select name from cust_master where code=cust_code) as customer ", "SO_IN_HEADER", "doc_type='SR'", "", 0, New String() {"doc_ref:Doc Ref", "doc_date:Doc Date"})
        If pop.ShowDialog = DialogResult.OK Then
            txtDocRefFrom.Text = pop.DataGridRow.Cells("doc_ref").Value
        End If
    End Sub
    Private Sub txtDocRefTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefTo.DoubleClick
        Dim pop As pop_find = New pop_find
        ' Same SR-only lookup as the lower bound, filling the upper bound of the reference range.
        pop.Find("select doc_ref,doc_date ,(select name from cust_master where code=cust_code) as customer ", "SO_IN_HEADER", "doc_type='SR'", "", 0, New String() {"doc_ref:Doc Ref", "doc_date:Doc Date"})
        If pop.ShowDialog = DialogResult.OK Then
            txtDocRefTo.Text = pop.DataGridRow.Cells("doc_ref").Value
        End If
    End Sub
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim pop As pop_find = New pop_find
        ' Customer lookup over cust_master; fills both the code box and its name label box.
        pop.Find("select code,name ", "cust_master", "", "", 0, New String() {"code:Customer Ref.", "name:Cust Name"})
        If pop.ShowDialog = DialogResult.OK Then
            txtCust_CodeFrom.Text = pop.DataGridRow.Cells("code").Value
            txtDESCFrom.Text = pop.DataGridRow.Cells("name").Value
        End If

    End Sub
    Private Sub txtCust_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeTo.DoubleClick
        Dim pop As pop_find = New pop_find
        ' Same customer lookup, filling the second code box and its name box.
        pop.Find("select code,name ", "cust_master", "", "", 0, New String() {"code:Customer Ref.", "name:Cust Name"})
        If pop.ShowDialog = DialogResult.OK Then
            txtCust_CodeTo.Text = pop.DataGridRow.Cells("code").Value
            txtDESCTo.Text = pop.DataGridRow.Cells("name").Value
        End If
    End Sub
    ''' <summary>
    ''' Checks both date boxes in order and stops at the first non-empty box that fails, showing a
    ''' message, focusing that box and returning False. Text is accepted when validateNewDateFormat
    ''' or IsDate accepts it after the slashes are removed. Blank boxes are allowed and clear the
    ''' matching boolDate flag.
    ''' </summary>
    Function validInput() As Boolean
        Dim dtm As isValidDate = New isValidDate
        validInput = True

        boolDate1 = True
        boolDate2 = True

        If MaskedTextBox1.Text.Trim <> "" And dtm.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If

        If MaskedTextBox2.Text.Trim <> "" And dtm.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' When the user leaves the box, non-empty text that neither check accepts is reported and
    ''' cleared, and focus goes back; blank text is left alone and means no date bound.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim dtm As isValidDate = New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And dtm.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        Else
            If MaskedTextBox1.Text.Trim <> "" Then
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox1.Text = ""
                MaskedTextBox1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the end date: bad non-empty text is reported, focused and cleared, and a blank
    ''' box is accepted.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim dtm As isValidDate = New isValidDate

        If MaskedTextBox2.Text.Trim <> "" And dtm.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        Else
            If MaskedTextBox2.Text.Trim <> "" Then
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox2.Focus()
                MaskedTextBox2.Text = ""
            End If
        End If
    End Sub

    Private Sub txtDocRefFrom_TextChanged(sender As Object, e As EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub

End Class
