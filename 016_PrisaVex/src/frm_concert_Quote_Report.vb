''' <summary>
''' Prints a report of quotation lines (document type QU) within an optional date range entered in
''' two masked text boxes. The print handler builds the query text from GetSql, binds the two dates
''' as text parameters, and fills one DataSet with the quotation rows and the company_master table
''' over a single connection. It then picks a Crystal report layout by the current language,
''' preferring a file under the configured report path and falling back to a compiled layout. It
''' shows the report in a viewer form or, in export mode, exports it to PDF. The Validated handlers
''' clear a box that holds no recognisable date, and Load seeds both boxes with today's date.
''' </summary>
Public Class frm_concert_Quote_Report

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Public Function GetSql() As String
        Dim str_sql As String = "if @datef='' set @datef=null;if @datet='' set @datet=null;"
        ' Default_Currency_Decimal is concatenated into the text rather than bound, giving every
        ' row the same integer Format column; the correlated subqueries fetch the barcode
        ' description and the first image found for each item code.
        str_sql = str_sql & " SELECT SO_SO_HEADER.BASE_AMT,  (select descr from sc_bar_code where sc_bar_code.bar_code=SO_SO_DETAIL.barcode) as barcode_caption ,  convert(int," & Default_Currency_Decimal & ") as Format,    SO_SO_HEADER.status, SO_SO_DETAIL.DOC_REF, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_UNIT, SO_SO_DETAIL.ITEM_FACTOR, SO_SO_DETAIL.DISC_AMT AS DTL_DISC_AMT, " & _
                  "                       SO_SO_DETAIL.FOR_TOT_AMT, SO_SO_DETAIL.ITEM_PRICE_FOR, SO_SO_HEADER.DOC_DATE, SO_SO_HEADER.CUST_CODE, SO_SO_HEADER.TRAN_AMT, " & _
                  "                       SO_SO_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_SO_DETAIL.ITEM_QTY, SO_SO_DETAIL.ITEM_DESCR, SO_SO_HEADER.CUST_NAME, SO_SO_HEADER.DOC_TYPE, SO_SO_HEADER.LPO_NO, " & _
                  "                       SO_SO_HEADER.ADDRESS, cust_master.ADDRESS AS cust_address, cust_master.TEL AS cust_tel1, cust_master.MOBILE AS cust_mobile, cust_master.EMAIL AS cust_mail, " & _
                  "                       cust_master.country AS cust_country, cust_master.city AS cust_city, cust_master.Shipping AS cust_shipping_address, cust_master.MOBILE2 AS [cust_,obile2], " & _
                  "                       cust_master.TEL2 AS cust_tel2, cust_master.cust_points, SO_SO_DETAIL.vat_amt AS tran_vat, SO_SO_HEADER.ANAL1, SO_SO_HEADER.ANAL2, SO_SO_HEADER.ANAL3, " & _
                  "                       SO_SO_HEADER.vat_amt AS document_vat, ISNULL(SO_SO_DETAIL.comment, '') AS comment, SO_SO_DETAIL.vat_mode, " & _
                  "                         (SELECT     TOP (1) img " & _
                  "                             FROM          sc_mast_images " & _
                  "                             WHERE      (item_code = SO_SO_DETAIL.ITEM_CODE)) AS img, sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, cust_master.vat_ref AS cust_vat,isnull(SO_SO_DETAIL.total_line_discount,0) as total_line_discount" & _
                  " FROM         cust_master INNER JOIN " & _
                  "                       SO_SO_HEADER AS SO_SO_HEADER ON cust_master.CODE = SO_SO_HEADER.CUST_CODE LEFT OUTER JOIN " & _
                  "                       sc_doc_terms ON SO_SO_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_SO_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND " & _
                  "                        SO_SO_HEADER.branch_code = sc_doc_terms.branch_code RIGHT OUTER JOIN " & _
                  "                       SO_SO_DETAIL AS SO_SO_DETAIL ON SO_SO_HEADER.DOC_REF = SO_SO_DETAIL.DOC_REF  "
        ' When a bound is NULL, ISNULL substitutes the row's own DOC_DATE, which leaves that side
        ' open: with only @datet set, only the upper limit filters, and with both empty every
        ' quotation that has a DOC_DATE is returned.
        str_sql = str_sql & " WHERE     (SO_SO_HEADER.DOC_TYPE ='QU')  And  (SO_SO_HEADER.DOC_DATE between isnull(convert(datetime,@datef),SO_SO_HEADER.DOC_DATE) And isnull(convert(datetime,@datet),SO_SO_HEADER.DOC_DATE))  "
        Return str_sql
    End Function

    ''' <summary>
    ''' Public so other code can call it; any sender other than btnPrint clears both boxes first, so
    ''' such a call reports quotations without a date limit.
    ''' </summary>
    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim cnn_report As SqlClient.SqlConnection = Nothing
        Dim cmd_report As SqlClient.SqlCommand = Nothing
        Try
            If Not sender Is btnPrint Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If

            cnn_report = GetConnection(60)


            Dim sql As String = GetSql()

            cmd_report = New SqlClient.SqlCommand(sql, cnn_report)
            cmd_report.CommandType = CommandType.Text

            cmd_report.Parameters.AddWithValue("@doc_type", "QU")
            ' Text that IsDate rejects is sent as an empty string, which the batch turns into
            ' NULL, so an unparsable box widens the range instead of failing; valid text is
            ' converted on the server by convert(datetime, ...).
            If IsDate(MaskedTextBox1.Text) Then
                cmd_report.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            Else
                cmd_report.Parameters.AddWithValue("@datef", "")
            End If

            If IsDate(MaskedTextBox2.Text) Then
                cmd_report.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            Else
                cmd_report.Parameters.AddWithValue("@datet", "")
            End If

            Dim ds_report As New DataSet
            Dim da_report As New SqlClient.SqlDataAdapter

            da_report.SelectCommand = cmd_report
            ' Both tables go into the same DataSet, under the names "Sales_order_report" and
            ' "COMPANY_MASTER", and that DataSet is what SetDataSource later hands to the report.
            da_report.Fill(ds_report, "Sales_order_report")

            ' Company rows are read in full, with no filter, over the connection that is still
            ' open.
            cmd_report = New SqlClient.SqlCommand("Select * from company_master", cnn_report)
            cmd_report.CommandType = CommandType.Text

            da_report = New SqlClient.SqlDataAdapter(cmd_report)
            da_report.Fill(ds_report, "COMPANY_MASTER")

            ' The connection is closed once both fills finish, before the report is built, since
            ' the report works only from the filled DataSet; ClearAllPools empties every
            ' connection pool in the process.
            If Not IsNothing(cnn_report) Then
                If cnn_report.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cnn_report.Close()
                End If
                cnn_report.Dispose()
            End If
            cmd_report.Dispose()

            Dim frm_report As New frmReports_Viewer
            Dim rpt_report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim report_path As String
            ' Any language id other than 1 tries the Arabic layout file; when the file is missing,
            ' both branches fall back to the compiled English layout class. OpenReportByTempCopy
            ' opens a temporary copy of the file.
            If default_language_master_id <> 1 Then
                report_path = mycon.con().Report_Path & "\Sales_order_report_concert_ar.rpt"
                If Not System.IO.File.Exists(report_path) Then
                    rpt_report = New Sales_order_report_concert_en
                Else
                    rpt_report.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                report_path = mycon.con().Report_Path & "\Sales_order_report_concert_en.rpt"
                If Not System.IO.File.Exists(report_path) Then
                    rpt_report = New Sales_order_report_concert_en
                Else
                    rpt_report.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            rpt_report.SetDataSource(ds_report)
            rpt_report.SetParameterValue("curr", Default_Currency_Decimal)
            ' The raw box text is passed as the from and to parameters, even when it was not a
            ' valid date and the query ignored it.
            rpt_report.SetParameterValue("fromdate", MaskedTextBox1.Text)
            rpt_report.SetParameterValue("todate", MaskedTextBox2.Text)

            ' In export mode the report is rendered to a PDF stream and handed to ReadFully; then
            ' the report and the viewer form are disposed, and the method returns without showing
            ' anything.
            If ExportMode Then
                Dim s = rpt_report.ExportToStream(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat)
                ReadFully(s)
                rpt_report.Close()
                rpt_report.Dispose()
                frm_report.Dispose()
                Exit Sub
            End If

            ' Otherwise the report stays alive as the viewer's source, and Show opens the form
            ' modelessly, so the handler returns at once.
            frm_report.CrystalReportViewer1.ReportSource = rpt_report
            frm_report.Show()

        Catch ex As Exception
            ' Failures in the query, the layout load or the export all end here; the objects are
            ' disposed and only the message is shown.
            If Not IsNothing(cmd_report) Then cmd_report.Dispose()
            If Not IsNothing(cnn_report) Then cnn_report.Dispose()
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Blank text is accepted; otherwise the text with slashes removed must pass
    ''' isValidDate.validateNewDateFormat or IsDate, tried in that order. If it fails both, the box
    ''' is cleared and focus returns to it.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim newdateformat As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And newdateformat.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then Exit Sub
        If MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then Exit Sub
        If MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Same check as the from box, applied to the to box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim newdateformat As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And newdateformat.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then Exit Sub
        If MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then Exit Sub
        If MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub
    Private Sub txtDocRefFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Each box passes its text and today's date in GlobalDatedFromat to mycon.IsNull; both bounds
    ''' get the same default, so when it is used the range covers a single day.
    ''' </summary>
    Private Sub frmQuote_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = mycon.IsNull(MaskedTextBox1.Text, Format(Now.Date, GlobalDatedFromat))
        MaskedTextBox2.Text = mycon.IsNull(MaskedTextBox2.Text, Format(Now.Date, GlobalDatedFromat))
    End Sub
End Class
