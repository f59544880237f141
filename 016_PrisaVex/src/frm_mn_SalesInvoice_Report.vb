' Builds a sales invoice report from invoice headers, their receipt payments and the company
' record, and shows it either as a Crystal Reports document or as an HTML summary table. Get_Sql
' assembles the header query from the filter controls, get_dataset runs it and then runs two
' follow-up queries into the same DataSet, and the print and summary buttons hand that DataSet to
' a renderer. The three DataSet tables are "man_power_invoice", "COMPANY_MASTER" and "payment",
' and both renderers read them by these names. The double-click handlers fill the filter text
' boxes from lookup dialogs.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO
Public Class frm_mn_SalesInvoice_Report
    Public doc_type As String = "IN"

    Private Sub frmSalesInvoice_Report_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Both date boxes start at today, so the first print covers a single day unless the user
        ' widens the range.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_branches(cmb_branch, True)
        ' Index 0 of the payment mode list means "no payment filter"; Get_Sql relies on this.
        cmb_payment_mode.SelectedIndex = 0

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the SQL text only; every @ placeholder is bound later in get_dataset. The state list
    ''' and the optional branch and payment clauses are chosen here from the current control values.
    ''' </summary>
    Function Get_Sql() As String
        Dim str As String

        ' Empty filter strings are turned into NULL so that each ISNULL(@x, column) below
        ' collapses to the column itself, which makes that filter match every row.
        str = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;if @custfrom='' set @custfrom=null;if @custto='' set @custto=null;"

        ' total_paid comes from a correlated subquery rather than from the joined receipt rows, so
        ' it is not multiplied when an invoice has several receipt lines. The empty arabicnum
        ' column is a placeholder that btnPrint_Click fills in row by row.
        str = str & " SELECT        ISNULL((SELECT        SUM(amount) AS Expr1 FROM            acc_receipt_voucher_details WHERE        (collect_from_doc_ref = mp_register_header.doc_ref)), 0) AS total_paid, '' AS arabicnum, mp_register_header.doc_ref, mp_register_header.branch_code,                           mp_register_header.doc_date, mp_register_header.cust_code, mp_register_header.cust_name, mp_register_header.descr, mp_register_header.nation_code,                          mp_register_header.agent_code, mp_register_header.refund_amt, mp_register_header.agent_charge, mp_register_header.work_visa, mp_register_header.insurance,                          mp_register_header.corona_test, mp_register_header.total, mp_register_header.disc_amt, mp_register_header.vat_amt, mp_register_header.net_amt, mp_register_header.state,                          mp_register_header.vat_perc, mp_register_header.office_fee, mp_register_header.create_date, mp_register_header.modifiy_date, mp_agent_master.name, cust_master.MOBILE, "
        ' The left join to the receipt detail and header tables can yield one row per receipt line
        ' for the same invoice; the GROUP BY that follows folds them back to one row per invoice.
        str = str & vbCrLf & "                         HR_NAT_MASTER.Name AS country_name, mp_register_header.service_type_id, mp_service_type_master.type_name AS doc_type FROM            cust_master RIGHT OUTER JOIN                          mp_register_header LEFT OUTER JOIN acc_receipt_voucher_details AS acc_receipt_voucher_details_1 INNER JOIN                          acc_receipt_voucher_header ON acc_receipt_voucher_details_1.doc_ref = acc_receipt_voucher_header.doc_ref ON                           mp_register_header.doc_ref = acc_receipt_voucher_details_1.collect_from_doc_ref LEFT OUTER JOIN  mp_service_type_master ON mp_register_header.service_type_id = mp_service_type_master.type_id LEFT OUTER JOIN HR_NAT_MASTER ON mp_register_header.nation_code = HR_NAT_MASTER.code LEFT OUTER JOIN mp_agent_master ON mp_register_header.agent_code = mp_agent_master.id ON cust_master.CODE = mp_register_header.cust_code"
        str = str & " GROUP BY mp_register_header.doc_ref, mp_register_header.branch_code, mp_register_header.doc_date, mp_register_header.cust_code, mp_register_header.cust_name, "
        str = str & vbCrLf & "                         mp_register_header.descr, mp_register_header.nation_code, mp_register_header.agent_code, mp_register_header.refund_amt, mp_register_header.agent_charge, "
        str = str & vbCrLf & "                         mp_register_header.work_visa, mp_register_header.insurance, mp_register_header.corona_test, mp_register_header.total, mp_register_header.disc_amt, mp_register_header.vat_amt, "
        str = str & vbCrLf & "                         mp_register_header.net_amt, mp_register_header.state, mp_register_header.vat_perc, mp_register_header.office_fee, mp_register_header.create_date, "
        str = str & vbCrLf & "                         mp_register_header.modifiy_date, mp_agent_master.name, cust_master.MOBILE, HR_NAT_MASTER.Name, mp_register_header.service_type_id, mp_service_type_master.type_name "
        ' The filters sit in HAVING because they run after grouping. Example: @codef empty and
        ' @codet 'IN-0050' gives doc_ref BETWEEN doc_ref AND 'IN-0050', so only the upper bound
        ' applies, compared as strings.
        str = str & " HAVING        (mp_register_header.doc_ref BETWEEN ISNULL(@codef, mp_register_header.doc_ref) And ISNULL(@codet, mp_register_header.doc_ref)) And                           (mp_register_header.doc_date BETWEEN ISNULL(CONVERT(datetime, @datef), mp_register_header.doc_date) And ISNULL(CONVERT(datetime, @datet), mp_register_header.doc_date)) And                           (mp_register_header.cust_code = ISNULL(@custfrom, mp_register_header.cust_code))     "

        ' The value is pasted directly into an IN list, so it has to be a complete parenthesised
        ' list of state values.
        str = str & " And  (mp_register_header.state In " & Usr_document_status1.Value & ")"
        '7 Branch
        If cmb_branch.SelectedValue <> "" Then
            str = str & " And  mp_register_header.branch_code=@branch_code "
        End If
        If cmb_payment_mode.SelectedIndex <> 0 Then
            ' Keeps an invoice if any of its receipts was made with the chosen pay mode, even when
            ' other receipts for it used different modes.
            str = str & " and mp_register_header.doc_ref in ( select collect_from_doc_ref from acc_receipt_voucher_details where doc_ref in (select doc_ref from acc_receipt_voucher_header where pay_mode =@pay_mode))"
        End If
        ' Both renderers list invoices in creation order because of this sort.
        str = str & " order by mp_register_header.create_date "
        Return str

    End Function



    ''' <summary>
    ''' Returns Nothing when any step throws, because the Catch shows a message and the function
    ''' then ends without a Return. Otherwise the DataSet holds the three tables in fill order, so
    ''' Tables(0) is the invoice table.
    ''' </summary>
    Function get_dataset(sender As Object) As DataSet
        Try
            Dim Mycon As SqlConnection = GetConnection(60)

            Dim sql As String
            ' Late-bound read of the sender's name. Any caller other than the two report buttons
            ' clears both dates, and the NULL conversion in the SQL then removes the date filter.
            Select Case sender.name
                Case "btnPrint", "btn_summary"
                Case Else
                    MaskedTextBox1.Text = ""
                    MaskedTextBox2.Text = ""
            End Select
            sql = Get_Sql()
            'Fill Data Set.....................................
            Dim mySqlCommand As SqlCommand = New SqlCommand(sql, Mycon)
            mySqlCommand.CommandType = CommandType.Text
            mySqlCommand.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            ' A parameter the SQL text never references is still accepted by SQL Server, so
            ' @custTO and @doc_type add no filtering.
            mySqlCommand.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)

            mySqlCommand.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            mySqlCommand.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            mySqlCommand.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            mySqlCommand.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            mySqlCommand.Parameters.AddWithValue("@doc_type", doc_type)
            ' When no branch is selected this falls back to Branch_Code. The SQL only uses the
            ' value when a branch is selected.
            mySqlCommand.Parameters.AddWithValue("@branch_code", IsNull(cmb_branch.SelectedValue, Branch_Code))
            ' The combo text is what gets compared with pay_mode in the database, so the list
            ' items must match the stored values exactly.
            mySqlCommand.Parameters.AddWithValue("@pay_mode", cmb_payment_mode.Text)

            Dim myda As SqlDataAdapter = New SqlDataAdapter()
            myda.SelectCommand = mySqlCommand
            Dim myds As DataSet = New DataSet()
            ' Fill opens and closes the connection itself when it is closed, so no explicit Open
            ' is needed before the three fills.
            myda.Fill(myds, "man_power_invoice")

            mySqlCommand = New SqlCommand("Select * from company_master", Mycon)
            mySqlCommand.CommandType = CommandType.Text
            myda = New SqlDataAdapter(mySqlCommand)
            myda.Fill(myds, "COMPANY_MASTER")
            ' Collects every returned doc_ref as <d><r>ref</r>…</d>, so a single XML parameter can
            ' carry any number of invoice keys to the next query.
            Dim docnam As New System.Xml.Linq.XElement("d")
            For Each dr As DataRow In myds.Tables(0).Rows
                docnam.Add(New System.Xml.Linq.XElement("r", Convert.ToString(dr("doc_ref"))))


            Next

            sql = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, "
            sql = sql & vbCrLf & "                         acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref"
            ' nodes('/d/r') turns the XML back into rows of doc_ref strings. With no invoices the
            ' document is an empty <d/>, the IN list is empty and the payment table gets no rows.
            sql = sql & vbCrLf & "where acc_receipt_voucher_details.collect_from_doc_ref in (select d.r.value('.', 'nvarchar(max)') from @docs.nodes('/d/r') as d(r))  ;"

            mySqlCommand = New SqlCommand(sql, Mycon)
            mySqlCommand.CommandType = CommandType.Text
            ' The string is typed as SqlDbType.Xml so the server parses it as XML, which the
            ' nodes() call requires.
            mySqlCommand.Parameters.Add("@docs", SqlDbType.Xml).Value = docnam.ToString()
            myda = New SqlDataAdapter(mySqlCommand)
            myda.Fill(myds, "payment")

            ' Runs only on the success path; an exception jumps to the Catch and skips this
            ' cleanup.
            If Not IsNothing(Mycon) Then
                If Mycon.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    Mycon.Close()
                End If
                Mycon.Dispose()
            End If
            mySqlCommand.Dispose()
            Return myds
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' The details option renders the Crystal report and the other option renders the HTML summary,
    ''' both from the same DataSet.
    ''' </summary>
    Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        Try

            Dim myds As DataSet = get_dataset(sender)

            For Each dr As DataRow In myds.Tables("man_power_invoice").Rows
                ' Writes the net amount converted by NumericToLiteral into the placeholder column.
                ' A null net_amt is converted as 0.
                dr("arabicnum") = NumericToLiteral.Convert(IsNull(dr("net_amt"), 0), False, "", "")
            Next
            Dim dlgReportView As New frmReports_Viewer
            Dim rptdoc As New ReportDocument

            ' Both language branches load the same file name, so the report file does not depend
            ' on default_language_master_id.
            If (rd_details.Checked = True) Then
                Dim path As String

                If Not default_language_master_id = 1 Then

                    path = con().Report_Path & "\rpt_man_power_invoice.rpt"
                    ' An external .rpt file in the configured report folder overrides the report
                    ' class built into the program. OpenReportByTempCopy loads from a temporary
                    ' copy, so the file on disk stays unlocked while the report is open.
                    If Not IO.File.Exists(path) Then
                        rptdoc = New rpt_man_power_invoice()
                    Else
                        rptdoc.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else

                    path = con().Report_Path & "\rpt_man_power_invoice.rpt"

                    If Not IO.File.Exists(path) Then
                        rptdoc = New rpt_man_power_invoice()
                    Else
                        rptdoc.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
                ' The DataSet must be attached before the parameters are set, and the report's
                ' table names must match the DataSet table names.
                rptdoc.SetDataSource(myds)
                rptdoc.SetParameterValue("curr", Default_Currency_Decimal)
                rptdoc.SetParameterValue("fromdate", MaskedTextBox1.Text)
                rptdoc.SetParameterValue("todate", MaskedTextBox2.Text)
                ' In export mode the report is written to a PDF stream and passed to ReadFully,
                ' and the viewer form is disposed without ever being shown.
                If ExportMode = True Then
                    ReadFully(rptdoc.ExportToStream(ExportFormatType.PortableDocFormat))
                    dlgReportView.Dispose()
                    Exit Sub
                End If
                dlgReportView.CrystalReportViewer1.ReportSource = rptdoc
                dlgReportView.Show()
            Else
                Print_HTML_Report(myds)
            End If


        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Shared by both document reference boxes. The picked value goes to ActiveControl, which is
    ''' the box that was double-clicked, so one handler serves both.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick

        Dim dlg As FrmHelp = New FrmHelp
        ' Lists doc_ref and cust_name for the current doc_type from SO_IN_HEADER, and only the
        ' first cell of the chosen row is used.
        dlg.PosHelp("Select distinct doc_ref,cust_name from SO_IN_HEADER WHERE DOC_TYPE='" & doc_type & "'", FrmHelp.Tables.SO_IN_HEADER, "doc_type", doc_type, 1, {"doc_ref", "cust_name"})
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.ActiveControl.Text = dlg.DataGridRow.Cells(0).Value
        Else
            dlg.Close()

        End If
    End Sub

    Private Sub txtCust_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txtCust_CodeFrom.TextChanged

    End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim dlg As New Cus_List_Help
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCust_CodeFrom.Text = dlg.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = dlg.Selected_Customer.Cells("Name").Value
        End If
    End Sub

    Private Sub btn_summary_Click(sender As Object, e As EventArgs) Handles btn_summary.Click
        Dim myds As DataSet = get_dataset(sender)
        ' get_dataset has already shown the error message, so this just stops.
        If myds Is Nothing Then Exit Sub
        Print_HTML_Report(myds)
    End Sub


    ''' <summary>
    ''' Every database value and date text goes through this before being placed in the page, so
    ''' markup characters in names or descriptions show as text. Nothing and DBNull become an empty
    ''' cell.
    ''' </summary>
    Private Function HtmlText(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then
            Return ""
        End If
        Return System.Net.WebUtility.HtmlEncode(CStr(value))
    End Function

    ''' <summary>
    ''' Needs at least one COMPANY_MASTER row for the page title. Builds the whole page as a single
    ''' string: a header block, one table row per invoice, then a totals row.
    ''' </summary>
    Sub Print_HTML_Report(e As DataSet)

        Dim str_C_NAME As String = HtmlText(e.Tables("COMPANY_MASTER").Rows(0)("NAME"))
        Dim str_fr_date As String = HtmlText(MaskedTextBox1.Text)
        Dim str_end_date As String = HtmlText(MaskedTextBox2.Text)
        Dim DocName As String = "Sales Invoice Summary"
        Dim str_html As String = "<!DOCTYPE html>
      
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


                    <h1>" & str_C_NAME & "</h1>
                    <h1>" & DocName & "</h1>
                   <div> <h4> From Date " & str_fr_date & "</h4>
                    <h4> To Date " & str_end_date & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"
        str_html = str_html & " <table id='orders' > 
            <tr>
                    <th>Doc Ref.</th>
                    <th>Doc Date</th>
                    <th>Customer Code/Name</th>
                    <th>Description</th>
                    <th>Doc Type</th>
                    <th>Nationality</th>
                    <th class='amount'>Corona Test</th>
                    <th class='amount'>Total Before Vat</th>
                    <th class='amount'>Discount</th>

                    <th class='amount'>Vat Amt</th>
                    <th class='amount'>Net Amt</th>
                    <th class='amount'>Total Paid</th>
                    <th class='amount'>Cash</th>
                    <th class='amount'>Cheques</th>
                    <th class='amount'>Transfere</th>
                    <th class='amount'>Credit Card</th>
                    <th class='amount'>Balance</th>

                        </tr>"
        ' The per-invoice values are reset from each row; the grand_ values add up across all rows
        ' for the totals row.
        Dim p_total_disc, p_vat As Double
        Dim p_doc As String
        Dim p_total_amt, p_total_paid, p_balance As Double

        Dim p_net_amt As Double
        Dim p_cash, p_Cheques, p_transfere, p_credit_card As Double
        Dim grand_p_total_amt As Double = 0
        Dim grand_p_cash, grand_p_Cheques, grand_p_transfere, grand_p_credit_card, grand_p_balance_cash As Double
        Dim grand_p_total_disc, grand_p_vat, grand_p_total_paid, grand_p_net_amt As Double

        For Each dr As DataRow In e.Tables("man_power_invoice").Rows
            p_doc = dr("doc_ref")


            p_total_disc = IsNull(dr("disc_amt"), 0)
            p_vat = IsNull(dr("vat_amt"), 0)

            p_net_amt = IsNull(dr("net_amt"), 0)
            p_total_paid = IsNull(dr("total_paid"), 0)
            ' Example: net 115 with 100 paid gives a balance of 15. An overpaid invoice shows a
            ' negative balance.
            p_balance = p_net_amt - p_total_paid
            ' Works back from net to the amount before VAT and discount. Example: net 115, VAT 15,
            ' discount 10 gives 110.
            p_total_amt = p_net_amt - p_vat + p_total_disc
            ' Doubling single quotes keeps a doc_ref such as O'Neil valid inside the quoted
            ' Compute filter string.
            Dim p_doc_filter As String = p_doc.Replace("'", "''")
            ' Compute returns DBNull when no payment row matches, and IsNull turns that into 0.
            ' Only these four pay_mode strings get a column, so a receipt with any other mode is
            ' counted in Total Paid but in none of the mode columns.
            p_cash = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cash' and collect_from_doc_ref='" & p_doc_filter & "'"), 0)
            p_Cheques = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cheques'  and collect_from_doc_ref='" & p_doc_filter & "'"), 0)
            p_transfere = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Transfer'  and collect_from_doc_ref='" & p_doc_filter & "'"), 0)
            p_credit_card = IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Credit Card'  and collect_from_doc_ref='" & p_doc_filter & "'"), 0)

            str_html = str_html & "<tr>"
            str_html = str_html & ("<td>" & HtmlText(dr("doc_ref")) & "</td> ")
            str_html = str_html & ("<td>" & HtmlText(dr("doc_date")) & "</td> ")
            str_html = str_html & ("<td>" & HtmlText(dr("cust_code")) & "/" & HtmlText(dr("cust_name")) & "</td> ")
            str_html = str_html & ("<td>" & HtmlText(dr("descr")) & "</td> ")
            str_html = str_html & ("<td>" & HtmlText(dr("doc_type")) & "</td> ")
            str_html = str_html & ("<td>" & HtmlText(dr("country_name")) & "</td> ")
            str_html = str_html & ("<td>" & HtmlText(dr("corona_test")) & "</td> ")
            ' Same value as p_total_amt, written without passing through Currency.
            str_html = str_html & "<td class='amount'>" & (p_net_amt - p_vat + p_total_disc) & "</td> " 'Total Before VAT
            str_html = str_html & "<td class='amount'>" & Currency(p_total_disc, False) & "</td> "
            str_html = str_html & "<td class='amount'>" & Currency(p_vat, False) & "</td> "
            str_html = str_html & "<td class='amount'>" & Currency(p_net_amt, False) & "</td> "
            str_html = str_html & "<td class='amount'>" & Currency(p_total_paid, False) & "</td> "
            str_html = str_html & "<td class='amount'>" & Currency(p_cash, False) & "</td> "
            str_html = str_html & "<td class='amount'>" & Currency(p_Cheques, False) & "</td> "
            str_html = str_html & "<td class='amount'>" & Currency(p_transfere, False) & "</td> "
            str_html = str_html & "<td class='amount'>" & Currency(p_credit_card, False) & "</td> "
            str_html = str_html & "<td class='amount'>" & Currency(p_balance, False) & "</td> "
            str_html = str_html & "</tr>"

            ' Adding the per-row values keeps the totals row equal to the column sums.
            grand_p_total_amt = grand_p_total_amt + p_total_amt
            grand_p_total_disc = grand_p_total_disc + p_total_disc

            grand_p_vat = grand_p_vat + p_vat
            grand_p_net_amt = grand_p_net_amt + p_net_amt

            grand_p_total_paid = grand_p_total_paid + p_total_paid
            grand_p_cash = grand_p_cash + p_cash

            grand_p_Cheques = grand_p_Cheques + p_Cheques
            grand_p_transfere = grand_p_transfere + p_transfere
            grand_p_credit_card = grand_p_credit_card + p_credit_card
            grand_p_balance_cash = grand_p_balance_cash + p_balance

        Next
        '  Total data
        str_html = str_html & "<tr>"
        ' "Total" plus six empty cells fill the seven text columns from Doc Ref to Corona Test, so
        ' the ten totals line up under the amount headings.
        str_html = str_html & ("<td>Total</td> ")
        str_html = str_html & ("<td></td> ")
        str_html = str_html & ("<td></td> ")
        str_html = str_html & ("<td></td> ")
        str_html = str_html & ("<td></td> ")
        str_html = str_html & ("<td></td> ")
        str_html = str_html & ("<td></td> ")
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_total_amt, False) & "</td> " 'Total Before VAT
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_total_disc, False) & "</td> "
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_vat, False) & "</td> "
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_net_amt, False) & "</td> "
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_total_paid, False) & "</td> "
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_cash, False) & "</td> "
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_Cheques, False) & "</td> "
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_transfere, False) & "</td> "
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_credit_card, False) & "</td> "
        str_html = str_html & "<td class='amount'>" & Currency(grand_p_balance_cash, False) & "</td> "
        str_html = str_html & "</tr>"

        str_html = str_html & " </table>    "

        str_html = str_html & "
            </body>
        </html>"

        Dim f As New frm_html_preview
        ' The page is shown from memory through the browser control's DocumentText; no file is
        ' written.
        f.WebBrowser1.DocumentText = str_html
        f.Show()

    End Sub

End Class
