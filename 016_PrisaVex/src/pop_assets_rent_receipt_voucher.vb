' Prints rent receipt vouchers linked to assets, either one document per voucher or as a summary,
' filtered by document reference, date range and customer code typed on the form. btnPrint_Click
' runs the query text from Get_SQL, fills a DataSet with the voucher rows and with company_master,
' and binds it to a Crystal report. The report is picked by the layout option and the language
' setting, then shown in a separate viewer form. The double-click handlers fill the reference and
' customer boxes from lookup dialogs, and the load handler fills both date boxes before any print.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Public Class pop_assets_rent_receipt_voucher
    Private dd1 As String
    Private mm1 As String
    Private yy1 As String
    Private sDate1 As String
    Private dd2 As String
    Private mm2 As String
    Private yy2 As String
    Private sDate2 As String
    Private dDateF1 As Date
    Private dDateF2 As Date
    Private boolDate1 As Boolean = False
    Private boolDate2 As Boolean = False
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub frmGoodsReceiptNote_Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Returns early in design mode so the runtime date set-up below does not run inside the
        ' designer.
        If Me.DesignMode = True Then Exit Sub
        ' Both date boxes start at today's date, so printing without editing them limits the
        ' report to vouchers dated today.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Disposing the form closes it without building any report.
        MyBase.Dispose()
    End Sub

    Function Get_SQL() As String
        Dim SQL As String = ""
        ' These leading statements turn each empty-string parameter into null, so the isnull calls
        ' in the where clause can treat an empty filter as no limit.
        SQL = "if @DocRefFrom = '' set @DocRefFrom = null ;if @DocRefTo = '' set @DocRefTo  = null;if @DocDateFrom  = '' set @DocDateFrom  = null;if @DocDateTo  = '' set @DocDateTo  =null;if @suppFrom  = '' set @suppFrom  = null;if @suppTo  = '' set @suppTo  = null;"

        ' curr_name is returned as an empty column, so the report gets that field with no currency
        ' lookup.
        SQL = SQL & "SELECT       acc_receipt_voucher_header.rent_period, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_details.doc_amt_due, acc_receipt_voucher_details.amount, acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_details.collect_from_doc_type, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.doc_date,  acc_receipt_voucher_header.cust_code, acc_receipt_voucher_header.cust_name, acc_receipt_voucher_header.collect_method, acc_receipt_voucher_header.rate, acc_receipt_voucher_header.amount AS total_amount, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.note, acc_receipt_voucher_details.rate AS tran_rate, acc_receipt_voucher_details.doc_tran_amt, acc_master.acc_name, '' AS curr_name,  ass_assets_master.asset_en_name, ass_assets_master.asset_en_address, ass_assets_master.area, ass_assets_master.block_no, ass_assets_master.building, ass_assets_master.road, ass_assets_master.flat"
        SQL = SQL & vbCrLf & "FROM            acc_receipt_voucher_details INNER JOIN  acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref INNER JOIN"
        ' Inner joins drop any voucher whose collect method has no acc_master row or whose
        ' assets_id has no ass_assets_master row.
        SQL = SQL & vbCrLf & "                         acc_master ON acc_receipt_voucher_header.collect_method = acc_master.acc_ref INNER JOIN ass_assets_master AS ass_assets_master ON acc_receipt_voucher_header.assets_id = ass_assets_master.id  "
        ' A null bound falls back to the row's own value. For example, an empty @DocRefFrom makes
        ' the test doc_ref between doc_ref and @DocRefTo, so only the upper bound filters.
        SQL = SQL & " where (acc_receipt_voucher_header. DOC_REF between isnull(@DocRefFrom,acc_receipt_voucher_header.DOC_REF)    and  isnull(@DocRefTo,acc_receipt_voucher_header.DOC_REF))"
        ' The date bounds arrive as text and are converted by SQL Server. The typed format must
        ' therefore be one the server's date settings accept, or the query raises an error that
        ' the catch block shows.
        SQL = SQL & " and  (acc_receipt_voucher_header.DOC_DATE   between    isnull(convert(datetime,@DocDateFrom),acc_receipt_voucher_header.DOC_DATE)  and  isnull(convert(datetime,@DocDateTo),acc_receipt_voucher_header.DOC_DATE))"
        SQL = SQL & " and  (acc_receipt_voucher_header.cust_code  between    isnull(@suppFrom,acc_receipt_voucher_header.cust_code)  and  isnull(@suppTo,acc_receipt_voucher_header.cust_code))"
        Return SQL
    End Function
    Public Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim conReport5 As SqlConnection = GetConnection(60)
            Dim cmd5 As New SqlCommand(Get_SQL, conReport5)
            cmd5.CommandType = CommandType.Text
            cmd5.Parameters.AddWithValue("@DocRefFrom", txtDocRefFrom.Text)
            cmd5.Parameters.AddWithValue("@DocRefTo", txtDocRefFrom.Text)

            ' Text that IsDate rejects, such as a partly filled mask, is sent as an empty string.
            ' The SQL turns that into null, which leaves that end of the date range open.
            If IsDate(MaskedTextBox1.Text) = True Then
                cmd5.Parameters.AddWithValue("@DocDateFrom", MaskedTextBox1.Text)
            Else
                cmd5.Parameters.AddWithValue("@DocDateFrom", "")
            End If

            If IsDate(MaskedTextBox2.Text) = True Then
                cmd5.Parameters.AddWithValue("@DocDateTo", MaskedTextBox2.Text)
            Else
                cmd5.Parameters.AddWithValue("@DocDateTo", "")
            End If

            cmd5.Parameters.AddWithValue("@SuppFrom", txtfromcust.Text)
            cmd5.Parameters.AddWithValue("@SuppTo", txtfromcust.Text)

            Dim da5 As New SqlDataAdapter
            Dim ds5 As New DataSet
            da5.SelectCommand = cmd5
            ' The data table names must match the table names the report expects, because
            ' SetDataSource binds the report's tables by name.
            da5.Fill(ds5, "load_receipt_voucher")

            ' The same connection and DataSet are reused to add the company header data as a
            ' second table.
            cmd5 = New SqlCommand("select * from company_master", conReport5)
            cmd5.CommandType = CommandType.Text
            da5 = New SqlDataAdapter(cmd5)
            da5.Fill(ds5, "COMPANY_MASTER")

            Dim other_screen As New frmReports_Viewer
            Dim rptDoc As New ReportDocument
            If rd_per_doc.Checked Then


                If default_language_master_id <> 1 Then
                    Dim path As String = con().Report_Path & "\rpt_assets_rent_receipt_voucher_ar.rpt"
                    ' A .rpt file in the report folder takes priority, so a layout can be changed
                    ' on disk. Without the file, the report class built into the program is used.
                    If System.IO.File.Exists(path) Then
                        rptDoc.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        rptDoc = New rpt_assets_rent_receipt_voucher_ar
                    End If
                Else
                    Dim path As String = con().Report_Path & "\rpt_assets_rent_receipt_voucher_en.rpt"
                    If System.IO.File.Exists(path) Then
                        rptDoc.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        rptDoc = New rpt_assets_rent_receipt_voucher_ar
                    End If
                End If
                rptDoc.SetDataSource(ds5)
                ' The company table is bound on its own as well, so the report's COMPANY_MASTER
                ' table gets the company rows.
                rptDoc.Database.Tables("COMPANY_MASTER").SetDataSource(ds5.Tables("COMPANY_MASTER"))
                rptDoc.SetParameterValue("curr", Default_Currency_Decimal)
            Else

                If default_language_master_id <> 1 Then
                    Dim path As String = con().Report_Path & "\rpt_receipt_voucher_summary_en.rpt"
                    If System.IO.File.Exists(path) Then
                        rptDoc.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        rptDoc = New rpt_receipt_voucher_summary_en
                    End If
                Else
                    Dim path As String = con().Report_Path & "\rpt_receipt_voucher_summary_en.rpt"
                    If System.IO.File.Exists(path) Then
                        rptDoc.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        rptDoc = New rpt_receipt_voucher_summary_en
                    End If
                End If
                rptDoc.SetDataSource(ds5)
                rptDoc.Database.Tables("COMPANY_MASTER").SetDataSource(ds5.Tables("COMPANY_MASTER"))
                rptDoc.SetParameterValue("curr", Default_Currency_Decimal)
                ' The summary heading receives the date text exactly as typed, even when IsDate
                ' rejected it and the query ignored that bound.
                rptDoc.SetParameterValue("fromdate", MaskedTextBox1.Text)
                rptDoc.SetParameterValue("todate", MaskedTextBox2.Text)
            End If
            other_screen.CrystalReportViewer1.ReportSource = rptDoc
            other_screen.Show()
        Catch ex As Exception
            ' Any failure, from connecting through loading the report, ends here as a message box,
            ' and no viewer opens.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefFrom.DoubleClick
        Dim sh As New FrmHelp
        ' The lookup lists doc_ref and doc_date from the receipt voucher headers. Only doc_ref is
        ' copied back when the user confirms.
        sh.PosHelp("select doc_ref,doc_date ", FrmHelp.Tables.acc_receipt_voucher_header, 0, New String() {"doc_ref", "doc_date"})
        If sh.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtDocRefFrom.Text = sh.DataGridRow.Cells("doc_ref").Value
        End If
    End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtfromcust.DoubleClick
        Dim pos As New Cus_List_Help
        If pos.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Both the customer code used as the filter and the display-only name are copied from
            ' the selected row.
            txtfromcust.Text = pos.Selected_Customer.Cells("code").Value
            txtfromcustname.Text = pos.Selected_Customer.Cells("Name").Value
        End If
    End Sub
End Class
