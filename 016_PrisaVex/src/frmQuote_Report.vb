' Prints sales quotations. The print handler fills a DataSet with quotation rows and company data,
' then picks an Arabic or English report layout and binds the data to it. It then either shows the
' report in a viewer form or exports it as PDF. GetSql supplies the query, where empty-string
' parameters mean an open bound for the reference and date ranges. The date boxes are checked when
' they lose focus and seeded with today's date on load, and double-clicking a reference box opens
' a lookup that fills that box. Status filtering comes from Usr_document_status1, whose Value is
' spliced into the SQL text.
Imports System.Data.SqlClient
Imports System.Text
Imports zatca_einvoice.ValreMexaccInv2019
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO
Imports LanriDex.LanriDex

Public Class frmQuote_Report
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds and returns the T-SQL query used to fetch sales quotation report data,
    ''' including header info, line detail rows, customer master data, item images,
    ''' as well as document terms and conditions. Applies filters for document
    ''' reference range, date range, and allowed document status values.
    ''' </summary>
    ''' <returns>The SQL query string as a value.</returns>
    Function GetSql() As String
        Dim sb As New StringBuilder
        ' The print handler sends an empty string for any unset bound. Turning it into NULL lets
        ' the ISNULL calls in the WHERE clause fall back to the row's own value, so that side of
        ' BETWEEN always holds. Example: with @codef '' and @codet 'Q100', the test becomes
        ' DOC_REF BETWEEN DOC_REF AND 'Q100', which is just DOC_REF <= 'Q100'.
        sb.AppendLine("IF @codef = '' SET @codef = NULL;")
        sb.AppendLine("IF @codet = '' SET @codet = NULL;")
        sb.AppendLine("IF @datef = '' SET @datef = NULL;")
        sb.AppendLine("IF @datet = '' SET @datet = NULL;")

        sb.AppendLine("SELECT")
        sb.AppendLine("    SO_SO_HEADER.BASE_AMT,")
        sb.AppendLine("    (SELECT descr FROM sc_bar_code WHERE sc_bar_code.bar_code = SO_SO_DETAIL.barcode) AS barcode_caption,")
        ' The currency decimal count is concatenated into the text rather than passed as a
        ' parameter, so every row carries the same Format value. The print handler also sends it
        ' separately as the curr report parameter.
        sb.AppendLine("    CONVERT(INT, " & Default_Currency_Decimal & ") AS Format,")
        sb.AppendLine("    SO_SO_HEADER.status, SO_SO_DETAIL.DOC_REF, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_UNIT,")
        sb.AppendLine("    SO_SO_DETAIL.ITEM_FACTOR, SO_SO_DETAIL.DISC_AMT AS DTL_DISC_AMT, SO_SO_DETAIL.FOR_TOT_AMT,")
        sb.AppendLine("    SO_SO_DETAIL.ITEM_PRICE_FOR, SO_SO_HEADER.DOC_DATE, SO_SO_HEADER.CUST_CODE,")
        sb.AppendLine("    SO_SO_HEADER.TRAN_AMT, SO_SO_HEADER.DISC_AMT AS HDR_DISC_AMT,")
        sb.AppendLine("    SO_SO_DETAIL.ITEM_QTY, SO_SO_DETAIL.ITEM_DESCR, SO_SO_HEADER.CUST_NAME,")
        sb.AppendLine("    SO_SO_HEADER.DOC_TYPE, SO_SO_HEADER.LPO_NO, SO_SO_HEADER.ADDRESS,")
        sb.AppendLine("    cust_master.ADDRESS AS cust_address, cust_master.TEL AS cust_tel1,")
        sb.AppendLine("    cust_master.MOBILE AS cust_mobile, cust_master.EMAIL AS cust_mail,")
        sb.AppendLine("    cust_master.country AS cust_country, cust_master.city AS cust_city,")
        sb.AppendLine("    cust_master.Shipping AS cust_shipping_address, cust_master.MOBILE2 AS cust_mobile2,")
        sb.AppendLine("    cust_master.TEL2 AS cust_tel2, cust_master.cust_points,")
        sb.AppendLine("    SO_SO_DETAIL.vat_amt AS tran_vat,")
        sb.AppendLine("    SO_SO_HEADER.ANAL1, SO_SO_HEADER.ANAL2, SO_SO_HEADER.ANAL3,")
        sb.AppendLine("    SO_SO_HEADER.vat_amt AS document_vat,")
        sb.AppendLine("    ISNULL(SO_SO_DETAIL.comment, '') AS comment,")
        sb.AppendLine("    SO_SO_DETAIL.vat_mode,")
        sb.AppendLine("    SO_SO_DETAIL.taxHeaderID, SO_SO_DETAIL.taxList, SO_SO_DETAIL.taxPercentage,")
        sb.AppendLine("    SO_SO_DETAIL.taxValues, SO_SO_DETAIL.vatCategory,")
        ' TOP 1 keeps one image per item, so items with several images do not multiply the detail
        ' rows. There is no ORDER BY, so which image comes back is not fixed.
        sb.AppendLine("    (SELECT TOP 1 img FROM sc_mast_images WHERE item_code = SO_SO_DETAIL.ITEM_CODE) AS img,")
        sb.AppendLine("    sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details,")
        sb.AppendLine("    cust_master.vat_ref AS cust_vat,")
        sb.AppendLine("    ISNULL(SO_SO_DETAIL.total_line_discount, 0) AS total_line_discount")
        sb.AppendLine("FROM cust_master")
        sb.AppendLine("    INNER JOIN SO_SO_HEADER ON cust_master.CODE = SO_SO_HEADER.CUST_CODE")
        ' The right join keeps detail rows whose header is missing, with NULL header columns. The
        ' WHERE tests on SO_SO_HEADER then drop those rows, because comparisons with NULL are not
        ' true.
        sb.AppendLine("    RIGHT OUTER JOIN SO_SO_DETAIL ON SO_SO_HEADER.DOC_REF = SO_SO_DETAIL.DOC_REF")
        ' Terms must match on reference, type and branch together. A quotation without terms still
        ' appears, with NULL condition columns.
        sb.AppendLine("    LEFT OUTER JOIN sc_doc_terms ON")
        sb.AppendLine("        SO_SO_HEADER.DOC_REF = sc_doc_terms.doc_ref AND")
        sb.AppendLine("        SO_SO_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND")
        sb.AppendLine("        SO_SO_HEADER.branch_code = sc_doc_terms.branch_code")
        sb.AppendLine("WHERE")
        sb.AppendLine("    SO_SO_HEADER.DOC_TYPE = @doc_type AND")
        sb.AppendLine("    SO_SO_DETAIL.DOC_REF BETWEEN ISNULL(@codef, SO_SO_DETAIL.DOC_REF) AND ISNULL(@codet, SO_SO_DETAIL.DOC_REF) AND")
        ' Dates arrive as text and are converted on the server, so how the string is read depends
        ' on the session's date format settings.
        sb.AppendLine("    SO_SO_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(DATETIME, @datef), SO_SO_HEADER.DOC_DATE) AND ISNULL(CONVERT(DATETIME, @datet), SO_SO_HEADER.DOC_DATE) AND")
        ' The status list is appended as literal SQL text, so Usr_document_status1.Value must
        ' return a parenthesised list that is valid after IN.
        sb.AppendLine("    SO_SO_HEADER.status IN " & Usr_document_status1.Value())
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds the same filtered quotation query as GetSql, but without the taxHeaderID, taxList,
    ''' taxPercentage, taxValues and vatCategory columns. The terms join also comes before the
    ''' detail join here, and the report reads none of this; btnPrint_Click calls GetSql instead.
    ''' </summary>
    Function GetSqlOld() As String
        Dim str As String = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;"
        str &= " SELECT SO_SO_HEADER.BASE_AMT, " & _
                    " (select descr from sc_bar_code where sc_bar_code.bar_code=" &
                    "SO_SO_DETAIL.barcode" &
                    ") as barcode_caption , " & _
                    " convert(int," & Default_Currency_Decimal & ") as Format, " & _
                    "   SO_SO_HEADER.status, SO_SO_DETAIL.DOC_REF, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_UNIT, SO_SO_DETAIL.ITEM_FACTOR, SO_SO_DETAIL.DISC_AMT AS DTL_DISC_AMT, " & _
                   "                       SO_SO_DETAIL.FOR_TOT_AMT, SO_SO_DETAIL.ITEM_PRICE_FOR, SO_SO_HEADER.DOC_DATE, SO_SO_HEADER.CUST_CODE, SO_SO_HEADER.TRAN_AMT, " & _
                   "                       SO_SO_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_SO_DETAIL.ITEM_QTY, SO_SO_DETAIL.ITEM_DESCR, SO_SO_HEADER.CUST_NAME, SO_SO_HEADER.DOC_TYPE, SO_SO_HEADER.LPO_NO, " & _
                   "                       SO_SO_HEADER.ADDRESS, cust_master.ADDRESS AS cust_address, cust_master.TEL AS cust_tel1, cust_master.MOBILE AS cust_mobile, cust_master.EMAIL AS cust_mail, " & _
                   "                       cust_master.country AS cust_country, cust_master.city AS cust_city, cust_master.Shipping AS cust_shipping_address, cust_master.MOBILE2 AS [cust_,obile2], " & _
                    "                       cust_master.TEL2 AS cust_tel2, cust_master.cust_points, SO_SO_DETAIL.vat_amt AS tran_vat, SO_SO_HEADER.ANAL1, SO_SO_HEADER.ANAL2, SO_SO_HEADER.ANAL3, " & _
                    "                       SO_SO_HEADER.vat_amt AS document_vat, ISNULL(SO_SO_DETAIL.comment, '') AS comment, SO_SO_DETAIL.vat_mode, " & _
                    "                         (SELECT     TOP (1) img " & _
                    "                            FROM          sc_mast_images " & _
                    "                            WHERE      (item_code = SO_SO_DETAIL.ITEM_CODE)) AS img, sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, cust_master.vat_ref AS cust_vat,isnull(SO_SO_DETAIL.total_line_discount,0) as total_line_discount" &
                   " FROM         cust_master INNER JOIN " & _
                   "                      SO_SO_HEADER AS SO_SO_HEADER ON cust_master.CODE = SO_SO_HEADER.CUST_CODE LEFT OUTER JOIN " & _
                   "                      sc_doc_terms ON SO_SO_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_SO_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND " & _
                    "                       SO_SO_HEADER.branch_code = sc_doc_terms.branch_code RIGHT OUTER JOIN " & _
                    "                      SO_SO_DETAIL AS SO_SO_DETAIL ON SO_SO_HEADER.DOC_REF = SO_SO_DETAIL.DOC_REF  "
        str &= " WHERE     (SO_SO_HEADER.DOC_TYPE = @doc_type) And " &
       "(SO_SO_DETAIL.DOC_REF between isnull(@codef,SO_SO_DETAIL.DOC_REF) And isnull(@codet,SO_SO_DETAIL.DOC_REF)) And " &
       " (SO_SO_HEADER.DOC_DATE between isnull(convert(datetime,@datef),SO_SO_HEADER.DOC_DATE) And isnull(convert(datetime,@datet),SO_SO_HEADER.DOC_DATE))  "
        ' Same status-list splice as in GetSql, here wrapped in its own parentheses.
        str &= " And  (SO_SO_HEADER.status In " & Usr_document_status1.Value & ")"
        Return str
    End Function
    ''' <summary>
    ''' Runs the whole print path in order: quotation query, company data, layout choice, data
    ''' binding, then the viewer or an export. Any exception shows its message in a box, and no
    ''' report appears.
    ''' </summary>
    Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Try
            ' When the handler is invoked with a sender other than the print button, both date
            ' boxes are cleared. IsDate then fails below, so both date bounds go out empty and the
            ' date range is unbounded.
            If sender IsNot btnPrint Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If

            Dim conn As SqlConnection = GetConnection(60)
            Dim sql As String = GetSql()

            Dim cmd As New SqlCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            ' Reference bounds are sent exactly as typed; a blank box becomes NULL inside the SQL
            ' and leaves that end open.
            cmd.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            ' The DOC_TYPE parameter limits header rows to quotations, matching the 'QU' filter
            ' used by the reference lookup.
            cmd.Parameters.AddWithValue("@doc_type", "QU")
            ' Only text that IsDate accepts is passed on. Anything else is sent as an empty
            ' string, so the SQL treats that end of the date range as open.
            If IsDate(MaskedTextBox1.Text) Then
                cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            Else
                cmd.Parameters.AddWithValue("@datef", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            Else
                cmd.Parameters.AddWithValue("@datet", "")
            End If
            Dim ds As New DataSet
            Dim sqlda_main As New SqlDataAdapter
            sqlda_main.SelectCommand = cmd
            ' The table names given to Fill, Sales_order_report here and COMPANY_MASTER below,
            ' become the names the bound report sees for its tables.
            sqlda_main.Fill(ds, "Sales_order_report")

            ' The same connection is reused, and the whole company_master table is loaded without
            ' a filter.
            cmd = New SqlCommand("Select * from company_master", conn)
            cmd.CommandType = CommandType.Text
            sqlda_main = New SqlDataAdapter(cmd)
            sqlda_main.Fill(ds, "COMPANY_MASTER")
            ' Both tables are already in the DataSet, so the connection can be released before the
            ' report is built. ClearAllPools empties every connection pool in the process, not
            ' only this connection's.
            If Not IsNothing(conn) Then
                If conn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    conn.Close()
                End If
                conn.Dispose()
            End If

            cmd.Dispose()

            Dim frm_reps_report As New frmReports_Viewer
            Dim reps_main_report As New ReportDocument
            Dim reportFile As String
            ' Business_type has only a Case Else branch, so every business type follows the same
            ' language-based layout choice.
            If rd_summary.Checked Then
                Select Case Business_type
                    Case Else
                        ' Any language id other than 1 selects the Arabic layout. A .rpt file
                        ' under the configured report path takes precedence over the compiled-in
                        ' report class, and OpenReportByTempCopy loads a temporary copy of that
                        ' file.
                        If default_language_master_id <> 1 Then
                            reportFile = mycon.con().Report_Path & "\Sales_order_report_ar.rpt"
                            If File.Exists(reportFile) = False Then
                                reps_main_report = New Sales_order_report_ar
                            Else
                                reps_main_report.Load(reportFile, OpenReportMethod.OpenReportByTempCopy)
                            End If

                        Else
                            reportFile = mycon.con().Report_Path & "\Sales_order_report_en.rpt"
                            If File.Exists(reportFile) = False Then
                                reps_main_report = New Sales_order_report_en
                            Else
                                reps_main_report.Load(reportFile, OpenReportMethod.OpenReportByTempCopy)
                            End If
                        End If
                End Select
            End If

            ' Details mode loads the same report files as summary mode.
            If rd_details.Checked Then
                If default_language_master_id <> 1 Then
                    reportFile = mycon.con().Report_Path & "\Sales_order_report_ar.rpt"
                    If File.Exists(reportFile) = False Then
                        reps_main_report = New Sales_order_report_ar
                    Else
                        reps_main_report.Load(reportFile, OpenReportMethod.OpenReportByTempCopy)
                    End If

                Else
                    reportFile = mycon.con().Report_Path & "\Sales_order_report_en.rpt"
                    If File.Exists(reportFile) = False Then
                        reps_main_report = New Sales_order_report_en
                    Else
                        reps_main_report.Load(reportFile, OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
            End If


            ' Binding must come after the layout choice, because a report object created in the
            ' branches above starts with no data.
            reps_main_report.SetDataSource(ds)
            ' The Arabic layout receives REP_NAME_A and the English layout receives REP_NAME. This
            ' uses the same language test as the file choice, so each layout gets the parameter
            ' name it is paired with.
            If default_language_master_id <> 1 Then
                reps_main_report.SetParameterValue("REP_NAME_A", "عرض اسعار")
            Else
                reps_main_report.SetParameterValue("REP_NAME", "Sales Quotation")
            End If

            reps_main_report.SetParameterValue("curr", Default_Currency_Decimal)
            ' In export mode the report is rendered to a PDF stream and handed to ReadFully
            ' instead of being displayed. The viewer form, never shown, is disposed before
            ' returning.
            If ExportMode Then
                Dim stream = reps_main_report.ExportToStream(ExportFormatType.PortableDocFormat)
                ReadFully(stream)

                frm_reps_report.Dispose()
                Exit Sub
            End If

            ' The viewer holds the report document itself, so the data stays available after the
            ' connection has closed.
            frm_reps_report.CrystalReportViewer1.ReportSource = reps_main_report
            frm_reps_report.Show()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(
          Convert.ToString(ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Blank text is allowed and means no lower date bound. Non-blank text passes if either
    ''' validateNewDateFormat or IsDate accepts it with the slashes removed. Otherwise the user is
    ''' warned, the box is cleared and focus returns to it.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim cls_ As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And cls_.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" Then
            System.Windows.Forms.MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rules as MaskedTextBox1_Validated to the upper date bound; here focus moves
    ''' back before the text is cleared.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim cls_ As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And cls_.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            System.Windows.Forms.MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Shared by both reference boxes. The lookup lists quotation references with customer names,
    ''' and the first cell of the chosen row is written to Me.ActiveControl. That relies on the
    ''' double-clicked box still being the form's active control after the dialog closes.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Try
            Dim obj As New FrmHelp
            obj.PosHelp("Select distinct doc_ref,cust_name from so_so_header WHERE DOC_TYPE='QU'", FrmHelp.Tables.so_so_header, "doc_type", "QU", 1, New String() {"doc_ref", "cust_name"})
            If obj.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.ActiveControl.Text = obj.DataGridRow.Cells.Item(0).Value
            Else
                ' On cancel the dialog is closed and the reference box keeps its previous text.
                obj.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txtDocRefFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub

    ''' <summary>
    ''' Both date boxes are passed through mycon.IsNull with today's date, formatted by
    ''' GlobalDatedFromat, as the fallback value, so a freshly opened form starts with a one-day
    ''' range.
    ''' </summary>
    Private Sub frmQuote_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = mycon.IsNull(MaskedTextBox1.Text, Format(Now.Date, GlobalDatedFromat))
        MaskedTextBox2.Text = mycon.IsNull(MaskedTextBox2.Text, Format(Now.Date, GlobalDatedFromat))
    End Sub

    Private Sub Usr_document_status1_Load(sender As Object, e As EventArgs) Handles Usr_document_status1.Load

    End Sub
End Class
