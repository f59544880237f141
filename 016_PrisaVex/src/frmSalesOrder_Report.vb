' Builds and shows the sales order report for a range of document references and document dates,
' taken from the form's text boxes. btnPrint_Click passes the box values as parameters to the
' query from GetSql and fills a DataSet with the order lines and the company master rows. It
' closes the connection before loading a Crystal report layout, either the .rpt file from the
' report path or the embedded class, and then previews it or exports it to PDF. Any failure is
' turned into a detailed text by the error helpers, which log it and show it to the user. The date
' boxes start at today's date and are checked on Validated, and double-clicking a reference box
' opens a lookup.
Imports PrisaVex.mycon
Imports System.IO
Imports System.Data.SqlClient
Public Class frmSalesOrder_Report


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Function GetSql() As String

        Dim sb As New System.Text.StringBuilder

        ' A blank filter becomes NULL so the ISNULL calls below compare the column with itself,
        ' which drops that bound. For example, with @codef = '' and @codet = 'SO-9', the test
        ' becomes DOC_REF BETWEEN DOC_REF AND 'SO-9', so only the upper bound applies.
        sb.AppendLine("IF @codef = '' SET @codef = NULL;")
        sb.AppendLine("IF @codet = '' SET @codet = NULL;")
        sb.AppendLine("IF @datef = '' SET @datef = NULL;")
        sb.AppendLine("IF @datet = '' SET @datet = NULL;")
        sb.AppendLine("SELECT")
        ' This is a scalar subquery. It yields NULL when no barcode row matches, and SQL Server
        ' raises an error if one barcode maps to more than one sc_bar_code row.
        sb.AppendLine("    (SELECT descr FROM sc_bar_code WHERE sc_bar_code.bar_code = SO_SO_DETAIL.barcode) AS barcode_caption,")
        ' The default currency decimal count is repeated on every row as an int column named
        ' Format, so the report can read it from the data.
        sb.AppendLine("    CONVERT(INT, " & Default_Currency_Decimal & ") AS Format,")
        sb.AppendLine("    SO_SO_HEADER.status, SO_SO_DETAIL.DOC_REF, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_UNIT,")
        sb.AppendLine("    SO_SO_DETAIL.ITEM_FACTOR, SO_SO_DETAIL.DISC_AMT AS DTL_DISC_AMT, SO_SO_DETAIL.FOR_TOT_AMT,")
        sb.AppendLine("    SO_SO_DETAIL.ITEM_PRICE_FOR, SO_SO_HEADER.DOC_DATE, SO_SO_HEADER.CUST_CODE, SO_SO_HEADER.TRAN_AMT,")
        sb.AppendLine("    SO_SO_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_SO_DETAIL.ITEM_QTY, SO_SO_DETAIL.ITEM_DESCR,")
        sb.AppendLine("    SO_SO_HEADER.CUST_NAME, SO_SO_HEADER.DOC_TYPE, SO_SO_HEADER.LPO_NO, SO_SO_HEADER.ADDRESS,")
        sb.AppendLine("    cust_master.ADDRESS AS cust_address, cust_master.TEL AS cust_tel1, cust_master.MOBILE AS cust_mobile,")
        sb.AppendLine("    cust_master.EMAIL AS cust_mail, cust_master.country AS cust_country, cust_master.city AS cust_city,")
        sb.AppendLine("    cust_master.Shipping AS cust_shipping_address, cust_master.MOBILE2 AS cust_mobile2,")
        sb.AppendLine("    cust_master.TEL2 AS cust_tel2, cust_master.cust_points,")
        sb.AppendLine("    SO_SO_DETAIL.vat_amt AS tran_vat, SO_SO_HEADER.ANAL1, SO_SO_HEADER.ANAL2, SO_SO_HEADER.ANAL3,")
        sb.AppendLine("    SO_SO_HEADER.vat_amt AS document_vat, ISNULL(SO_SO_DETAIL.comment, '') AS comment,")
        sb.AppendLine("    SO_SO_DETAIL.vat_mode,")
        ' TOP 1 has no ORDER BY, so when an item has several images, which one is returned is not
        ' fixed.
        sb.AppendLine("    (SELECT TOP 1 img FROM sc_mast_images WHERE item_code = SO_SO_DETAIL.ITEM_CODE) AS img,")
        sb.AppendLine("    sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details,")
        sb.AppendLine("    SO_SO_DETAIL.taxHeaderID, SO_SO_DETAIL.taxList, SO_SO_DETAIL.taxPercentage,")
        sb.AppendLine("    SO_SO_DETAIL.taxValues, SO_SO_DETAIL.vatCategory,")
        sb.AppendLine("    cust_master.vat_ref AS cust_vat,")
        sb.AppendLine("    ISNULL(SO_SO_DETAIL.total_line_discount, 0) AS total_line_discount")
        sb.AppendLine("FROM")
        sb.AppendLine("    cust_master")
        ' The right join keeps detail rows that have no header. The WHERE test on
        ' SO_SO_HEADER.DOC_TYPE then removes them, because their header columns are NULL, so only
        ' lines with both a header and a matching customer remain.
        sb.AppendLine("    INNER JOIN SO_SO_HEADER ON cust_master.CODE = SO_SO_HEADER.CUST_CODE")
        sb.AppendLine("    RIGHT OUTER JOIN SO_SO_DETAIL ON SO_SO_HEADER.DOC_REF = SO_SO_DETAIL.DOC_REF")
        ' Terms are optional. When no row matches all three keys, the condition columns come back
        ' NULL.
        sb.AppendLine("    LEFT OUTER JOIN sc_doc_terms ON SO_SO_HEADER.DOC_REF = sc_doc_terms.doc_ref AND")
        sb.AppendLine("        SO_SO_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND")
        sb.AppendLine("        SO_SO_HEADER.branch_code = sc_doc_terms.branch_code")
        sb.AppendLine("WHERE")
        sb.AppendLine("    SO_SO_HEADER.DOC_TYPE = @doc_type AND")
        ' Both BETWEEN bounds are inclusive.
        sb.AppendLine("    SO_SO_DETAIL.DOC_REF BETWEEN ISNULL(@codef, SO_SO_DETAIL.DOC_REF) AND ISNULL(@codet, SO_SO_DETAIL.DOC_REF) AND")
        ' The date strings are converted by the server using its session date settings. A blank
        ' date, already NULL at this point, leaves that side of the range open.
        sb.AppendLine("    SO_SO_HEADER.DOC_DATE BETWEEN ISNULL(CONVERT(DATETIME, @datef), SO_SO_HEADER.DOC_DATE) AND ISNULL(CONVERT(DATETIME, @datet), SO_SO_HEADER.DOC_DATE) AND")
        ' Usr_document_status1.Value is appended as is, with no parentheses added, so it must
        ' already be a full list such as ('O','C').
        sb.AppendLine("    SO_SO_HEADER.status IN " & Usr_document_status1.Value)

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Builds the same filters as GetSql as one string. It has no tax columns, aliases MOBILE2 as
    ''' [cust_,obile2], and joins sc_doc_terms before the right join to SO_SO_DETAIL.
    ''' </summary>
    Function GetSqlold() As String

        ' These are the same blank-to-NULL conversions, run first in the batch.
        Dim SQL As String = "if @codef='' set @codef=null;if @codet='' set @codet=null;if @datef='' set @datef=null;if @datet='' set @datet=null;"
        SQL = SQL & " SELECT   (select descr from sc_bar_code where sc_bar_code.bar_code=SO_SO_DETAIL.barcode) as barcode_caption , " & _
                    " convert(int," & Default_Currency_Decimal & ") as Format, " & _
                    "   SO_SO_HEADER.status, SO_SO_DETAIL.DOC_REF, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_UNIT, SO_SO_DETAIL.ITEM_FACTOR, SO_SO_DETAIL.DISC_AMT AS DTL_DISC_AMT," & _
                    "                       SO_SO_DETAIL.FOR_TOT_AMT, SO_SO_DETAIL.ITEM_PRICE_FOR, SO_SO_HEADER.DOC_DATE, SO_SO_HEADER.CUST_CODE, SO_SO_HEADER.TRAN_AMT," & _
                    "                       SO_SO_HEADER.DISC_AMT AS HDR_DISC_AMT, SO_SO_DETAIL.ITEM_QTY, SO_SO_DETAIL.ITEM_DESCR, SO_SO_HEADER.CUST_NAME, SO_SO_HEADER.DOC_TYPE, SO_SO_HEADER.LPO_NO," & _
                    "                       SO_SO_HEADER.ADDRESS, cust_master.ADDRESS AS cust_address, cust_master.TEL AS cust_tel1, cust_master.MOBILE AS cust_mobile, cust_master.EMAIL AS cust_mail," & _
                    "                       cust_master.country AS cust_country, cust_master.city AS cust_city, cust_master.Shipping AS cust_shipping_address, cust_master.MOBILE2 AS [cust_,obile2]," & _
                   "                        cust_master.TEL2 AS cust_tel2, cust_master.cust_points, SO_SO_DETAIL.vat_amt AS tran_vat, SO_SO_HEADER.ANAL1, SO_SO_HEADER.ANAL2, SO_SO_HEADER.ANAL3," & _
                    "                       SO_SO_HEADER.vat_amt AS document_vat, ISNULL(SO_SO_DETAIL.comment, '') AS comment, SO_SO_DETAIL.vat_mode,  " & _
                    "                         (SELECT     TOP (1) img " & _
                    "                            FROM          sc_mast_images " & _
                    "                            WHERE      (item_code = SO_SO_DETAIL.ITEM_CODE)) AS img, sc_doc_terms.condition_en_details, sc_doc_terms.condition_ar_details, cust_master.vat_ref AS cust_vat,isnull(SO_SO_DETAIL.total_line_discount,0) as total_line_discount" & _
                    " FROM         cust_master INNER JOIN" & _
                    "                      SO_SO_HEADER AS SO_SO_HEADER ON cust_master.CODE = SO_SO_HEADER.CUST_CODE LEFT OUTER JOIN" & _
                    "                      sc_doc_terms ON SO_SO_HEADER.DOC_REF = sc_doc_terms.doc_ref AND SO_SO_HEADER.DOC_TYPE = sc_doc_terms.doc_type AND " & _
                    "                       SO_SO_HEADER.branch_code = sc_doc_terms.branch_code RIGHT OUTER JOIN" & _
                    "                      SO_SO_DETAIL AS SO_SO_DETAIL ON SO_SO_HEADER.DOC_REF = SO_SO_DETAIL.DOC_REF  "
        SQL = SQL & " WHERE     (SO_SO_HEADER.DOC_TYPE = @doc_type) And (SO_SO_DETAIL.DOC_REF between isnull(@codef,SO_SO_DETAIL.DOC_REF) And isnull(@codet,SO_SO_DETAIL.DOC_REF)) And " & _
                  " (SO_SO_HEADER.DOC_DATE between isnull(convert(datetime,@datef),SO_SO_HEADER.DOC_DATE) And isnull(convert(datetime,@datet),SO_SO_HEADER.DOC_DATE))  "
        ' The closing parenthesis here closes the status group only, so Value must still supply
        ' its own parenthesised list.
        SQL = SQL & " And  (SO_SO_HEADER.status In " & Usr_document_status1.Value & ")"


        Return SQL
    End Function
    ''' <summary>
    ''' The handler is public and checks the sender, so other code can call it with a different
    ''' sender to print without a date filter. StepName records the current stage so any error
    ''' report can say where the failure happened.
    ''' </summary>
    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim SQL As String = String.Empty
        Dim ParamText As String = String.Empty
        Dim StepName As String = "Start Sales Order report"
        Dim connection As SqlConnection = Nothing

        Try
            ' When the sender is not the button, the dates are cleared. IsDate then fails for
            ' both, so @datef and @datet are sent as '' and the query ignores the date range.
            If sender IsNot btnPrint Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If

            StepName = "Open SQL connection"
            connection = Code.GetConnection(60)

            StepName = "Build Sales Order report SQL"
            ' SQL is kept in the outer variable so the catch block can include the query text in
            ' the error details.
            SQL = GetSql()

            ' ------------------------------------------------------------
            ' GET SALES ORDER REPORT DATA (SQL)
            ' ------------------------------------------------------------

            StepName = "Create Sales Order report command"
            Dim cmd As New SqlCommand(SQL, connection)
            cmd.CommandType = CommandType.Text
            ' Reference texts are passed unchanged. An empty box becomes NULL inside the query and
            ' leaves that bound open.
            cmd.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            ' Only text that IsDate accepts is sent. Anything else is sent as '' and drops that
            ' bound, instead of failing in CONVERT on the server.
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
            cmd.Parameters.AddWithValue("@doc_type", "SO")
            ' The parameter list is captured before the fill so the error details show the values
            ' that were actually sent.
            ParamText = FormatReportParameters(cmd)

            Dim myds As New DataSet
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd

            StepName = "Load Sales_order_report data from SO_SO_DETAIL"
            ' The table name Sales_order_report is the name handed to the report through
            ' SetDataSource below.
            da.Fill(myds, "Sales_order_report")

            StepName = "Load company master data"
            cmd = New SqlCommand("select * from company_master", connection)
            cmd.CommandType = CommandType.Text
            da = New SqlDataAdapter(cmd)
            da.Fill(myds, "COMPANY_MASTER")


            StepName = "Open Sales Order report viewer"
            ' All data is now in the DataSet, so the connection is released before the viewer
            ' opens. ClearAllPools empties every SqlClient pool in the process, not only this
            ' connection's pool.
            If Not IsNothing(connection) Then
                If connection.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    connection.Close()
                End If
                connection.Dispose()
            End If

            cmd.Dispose()

            Dim frmReports_Viewer As New frmReports_Viewer()
            Dim CrRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
            ' Any language id other than 1 uses the _ar layout and 1 uses the _en layout. A file
            ' under Report_Path takes precedence, and the compiled report class is used only when
            ' that file is missing.
            If default_language_master_id <> 1 Then
                Dim RPath As String = con().Report_Path + "\Sales_order_report_ar.rpt"
                If Not File.Exists(RPath) Then
                    CrRpt = New Sales_order_report_ar
                Else
                    ' OpenReportByTempCopy makes Crystal work on a temporary copy of the .rpt file
                    ' rather than the file itself.
                    CrRpt.Load(RPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                Dim RPath As String = con().Report_Path + "\Sales_order_report_en.rpt"
                If Not File.Exists(RPath) Then
                    CrRpt = New Sales_order_report_en
                Else
                    CrRpt.Load(RPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If

            End If
            ' The whole DataSet is bound first, then COMPANY_MASTER is bound explicitly to its
            ' table.
            CrRpt.SetDataSource(myds)
            CrRpt.Database.Tables("COMPANY_MASTER").SetDataSource(myds.Tables("COMPANY_MASTER"))

            Dim valid As New Validation
            ' The report parameter curr receives the same decimal count that the query returns as
            ' Format.
            CrRpt.SetParameterValue("curr", Default_Currency_Decimal)

            ' Each layout gets a different parameter name, REP_NAME_A or REP_NAME, so each .rpt
            ' must define the name it receives.
            If default_language_master_id <> 1 Then
                CrRpt.SetParameterValue("REP_NAME_A", "طلب مبيعات")

            Else
                CrRpt.SetParameterValue("REP_NAME", "Sales Order")
            End If


            ' is it in Export Mode ?
            If Code.ExportMode Then
                ' yes, set the report to export mode
                ReadFully(CrRpt.ExportToStream(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat))
                ' In export mode the viewer form is never shown, so it is disposed here, and the
                ' report's PDF stream goes to ReadFully.
                frmReports_Viewer.Dispose()
            Else
                ' no, preview it
                frmReports_Viewer.CrystalReportViewer1.ReportSource = CrRpt
                frmReports_Viewer.Show()
            End If

        Catch ex As Exception
            ' This disposes the connection if a step failed before the normal close above.
            If connection IsNot Nothing Then connection.Dispose()
            ShowSalesOrderReportError(ex, StepName, SQL, ParamText)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the detail text once, writes it to the log under the handler's name, and shows the
    ''' same text in a critical message box.
    ''' </summary>
    Private Sub ShowSalesOrderReportError(ex As Exception, stepName As String, sqlText As String, parametersText As String)
        Dim D As String = BuildSalesOrderReportErrorDetails(ex, stepName, sqlText, parametersText)

        AppErrorLogger.LogException("frmSalesOrder_Report.btnPrint_Click", ex, D)

        Code.MsgBox(D, "Sales Order Report Error", , MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' The text starts with a header (step, time, log path) and then walks the InnerException
    ''' chain. Each exception gets type, message, source, target, HResult and stack trace, and a
    ''' SqlException also gets its error list. The SQL text and parameters come last.
    ''' </summary>
    Private Function BuildSalesOrderReportErrorDetails(ex As Exception, stepName As String, sqlText As String, parametersText As String) As String
        Dim sb As New System.Text.StringBuilder(4096)
        sb.AppendLine("Sales Order report failed.")
        sb.AppendLine("Step: " + If(String.IsNullOrWhiteSpace(stepName), "N/A", stepName))
        sb.AppendLine("Time: " + Date.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
        sb.AppendLine("Log file: " + AppErrorLogger.GetLogFilePath())
        sb.AppendLine(New String("-"c, 80))

        Dim current As Exception = ex
        Dim Index As Integer = 0
        ' At most 10 levels are written (EX[0] to EX[9]), which bounds the text size on long
        ' exception chains.
        Do While current IsNot Nothing AndAlso Index < 10
            sb.AppendLine("EX[" + Index.ToString() + "] Type: " + current.GetType().FullName)
            sb.AppendLine("Message: " + current.Message)
            sb.AppendLine("Source: " + If(String.IsNullOrWhiteSpace(current.Source), "", current.Source))
            sb.AppendLine("TargetSite: " + If(current.TargetSite Is Nothing, "", current.TargetSite.Name))
            ' X8 prints the 32-bit pattern, so a negative HResult such as -2146232060 appears as
            ' 0x80131904.
            sb.AppendLine("HResult: 0x" + current.HResult.ToString("X8"))

            Dim sqlEx As SqlException = TryCast(current, SqlException)
            If sqlEx IsNot Nothing Then
                sb.AppendLine("SqlException.Number: " + sqlEx.Number.ToString())
                sb.AppendLine("SqlException.Server: " + If(String.IsNullOrWhiteSpace(sqlEx.Server), "", sqlEx.Server))
                sb.AppendLine("SqlException.Procedure: " + If(String.IsNullOrWhiteSpace(sqlEx.Procedure), "", sqlEx.Procedure))
                sb.AppendLine("SqlException.LineNumber: " + sqlEx.LineNumber.ToString())

                ' Each SqlError in the collection is listed with its number, state, class, line
                ' and procedure, followed by its message.
                If sqlEx.Errors IsNot Nothing AndAlso sqlEx.Errors.Count > 0 Then
                    sb.AppendLine("SqlErrors:")
                    For i As Integer = 0 To sqlEx.Errors.Count - 1
                        Dim sqlError As SqlError = sqlEx.Errors(i)
                        sb.AppendLine("  [" + i.ToString() + "] Number=" + sqlError.Number.ToString() + " State=" + sqlError.State.ToString() + " Class=" + sqlError.Class.ToString() + " Line=" + sqlError.LineNumber.ToString() + " Proc=" + If(String.IsNullOrWhiteSpace(sqlError.Procedure), "", sqlError.Procedure))
                        sb.AppendLine("      Message=" + sqlError.Message)
                    Next
                End If
            End If

            If Not String.IsNullOrWhiteSpace(current.StackTrace) Then
                sb.AppendLine("StackTrace:")
                sb.AppendLine(current.StackTrace)
            End If

            sb.AppendLine(New String("-"c, 80))
            current = current.InnerException
            Index += 1
        Loop

        ' These sections are omitted when blank. A failure at "Open SQL connection" has no SQL or
        ' parameters yet, so only the exception part is shown.
        If Not String.IsNullOrWhiteSpace(sqlText) Then
            sb.AppendLine("SQL Command:")
            sb.AppendLine(sqlText)
        End If
        If Not String.IsNullOrWhiteSpace(parametersText) Then
            sb.AppendLine("SQL Parameters:")
            sb.AppendLine(parametersText)
        End If

        ' TrimEnd removes the newline left by the last AppendLine.
        Return sb.ToString().TrimEnd()
    End Function

    Private Function FormatReportParameters(cmd As SqlCommand) As String
        If cmd Is Nothing OrElse cmd.Parameters Is Nothing OrElse cmd.Parameters.Count = 0 Then
            Return String.Empty
        End If

        Dim builder As New System.Text.StringBuilder()
        For Each p As SqlParameter In cmd.Parameters
            builder.AppendLine(p.ParameterName + " (" + p.SqlDbType.ToString() + ") = " + FormatReportParameterValue(p.Value))
        Next
        Return builder.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Null and DBNull are shown as NULL, and byte arrays as their length only. Every other value
    ''' goes through Convert.ToString.
    ''' </summary>
    Private Function FormatReportParameterValue(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return "NULL"
        End If

        Dim bytes As Byte() = TryCast(value, Byte())
        If bytes IsNot Nothing Then
            Return "<binary " + bytes.Length.ToString() + " bytes>"
        End If

        Return Convert.ToString(value)
    End Function

    ''' <summary>
    ''' A blank box is accepted silently. Non-blank text passes if either check accepts it once
    ''' slashes are removed. Otherwise the user is warned, and the box is cleared and refocused.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim neDt As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And neDt.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()

        End If
    End Sub
    ''' <summary>
    ''' This applies the same rules as MaskedTextBox1_Validated to the upper date bound.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim neDt As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And neDt.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' Both reference boxes share this lookup. The first cell of the chosen row is written into
    ''' Me.ActiveControl, not into sender, and a cancelled dialog leaves the text unchanged.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Try

            Dim frm As New FrmHelp
            frm.PosHelp("select distinct doc_ref,cust_name from so_so_header WHERE DOC_TYPE='SO'", FrmHelp.Tables.so_so_header, "doc_type", "SO", 1, New String() {"doc_ref", "cust_name"})
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.ActiveControl.Text = frm.DataGridRow.Cells(0).Value
            Else
                frm.Close()

            End If
        Catch EX As Exception
            ' A lookup failure is shown to the user and is not logged.
            Code.MsgBox(EX.Message, "error", , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub txtDocRefFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub

    ''' <summary>
    ''' Both bounds start at today's date, so printing without edits covers only documents dated
    ''' today, as the server reads the GlobalDatedFromat text.
    ''' </summary>
    Private Sub frmSalesOrder_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub
End Class
