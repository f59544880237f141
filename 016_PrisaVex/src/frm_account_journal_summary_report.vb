' Shows one account's statement for a chosen date range, totals its debits and credits on top of
' an opening balance, and prints it through Crystal Reports. Choosing an account, editing the
' account reference, or moving either date picker all lead to Load_report, which fills dst_report
' from a stored procedure, binds it to the grid and computes the totals. Loads are ignored until
' the form's Load handler sets Loaded. The opening balance is kept in openBal, so both print
' routines pass the figure from the last load as the report's "open" parameter. Double-clicking a
' grid row opens the journal entry or the source document's report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports LanriDex.Accounts

Public Class frm_account_journal_summary_report
    Dim _From_ChartOfAccount As Boolean
    ''' <summary>
    ''' Setting this to True hides the receipt-voucher link and the customer picker button. The
    ''' account can then still be set through txt_acc_ref, whose TextChanged handler reloads the
    ''' report.
    ''' </summary>
    Public Property From_ChartOfAccount As Boolean
        Set(value As Boolean)
            _From_ChartOfAccount = value
            lbl_receipt_voucher.Visible = Not value
            Button3.Visible = Not value
        End Set
        Get
            Return _From_ChartOfAccount
        End Get
    End Property
    Dim dst_account As DataSet
    ''' <summary>
    ''' Replaced by a new DataSet at the start of each load that gets a connection. A load that
    ''' fails partway leaves it empty or partly filled. Both print routines read it and stop when it
    ''' has no tables.
    ''' </summary>
    Public Property dst_report As DataSet
    ''' <summary>
    ''' Set by each Load_report that gets past the stored procedure. It is not recomputed when
    ''' printing, so the printed "open" value is the one from the last load.
    ''' </summary>
    Dim openBal As Decimal = 0
    Public Function Load_report(acc_ref As String) As DataSet
        ' While Loaded is False this returns Nothing at once. The ValueChanged raised when the
        ' Load handler sets DateTimePicker1 therefore never reaches the database.
        If Not Loaded Then Return Nothing

        Using Connection As SqlClient.SqlConnection = GetConnection(60)
            If Connection Is Nothing Then
                Return Nothing
            End If
            ' Fill names the first result set "dst_report". Any further result sets become
            ' "dst_report1" and so on, which is why a second table can appear at index 1.
            dst_report = New DataSet
            Try
                txt_debit.Text = Currency(0D, False)
                txt_credit.Text = Currency(0D, False)
                txt_close_balance.Text = Currency(0D, False)

                Using SqlCmd1 = New SqlClient.SqlCommand("load_customer_statement", Connection)
                    SqlCmd1.CommandType = CommandType.StoredProcedure
                    ' A timeout of zero means the command waits for as long as the statement takes
                    ' instead of failing.
                    SqlCmd1.CommandTimeout = 0
                    SqlCmd1.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = acc_ref
                    ' Both pickers pass only their date part, so each bound is a midnight value
                    ' with no time of day.
                    SqlCmd1.Parameters.Add("@fromdate", SqlDbType.DateTime).Value = DateTimePicker1.Value.Date
                    SqlCmd1.Parameters.Add("@todate", SqlDbType.DateTime).Value = DateTimePicker2.Value.Date
                    Using SqlDa1 As New SqlClient.SqlDataAdapter(SqlCmd1)
                        SqlDa1.Fill(dst_report, "dst_report")
                    End Using
                End Using
                DataGridView1.AutoGenerateColumns = True
                DataGridView1.DataSource = dst_report
                DataGridView1.DataMember = "dst_report"
                If DataGridView1.Columns.Contains("acc_ref") Then DataGridView1.Columns("acc_ref").Visible = False
                If DataGridView1.Columns.Contains("user_id") Then DataGridView1.Columns("user_id").Visible = False
                If DataGridView1.Columns.Contains("tran_id") Then DataGridView1.Columns("tran_id").Visible = False
                If DataGridView1.Columns.Contains("sub_code") Then DataGridView1.Columns("sub_code").Visible = False
                If DataGridView1.Columns.Contains("sub_name") Then DataGridView1.Columns("sub_name").Visible = False
                If DataGridView1.Columns.Contains("amt") Then DataGridView1.Columns("amt").DefaultCellStyle.Format = Currency_Format
                ' Runs after the columns are generated from the data, because the helpers skip any
                ' column the current result set does not contain.
                ApplyProjectGridPresentation()
                Dim openFromSp As Boolean = False
                ' This is the net of this year's postings before the from-date; see
                ' GetOpenBalanceCurrentYear for the range.
                openBal = GetOpenBalanceCurrentYear(acc_ref, DateTimePicker1.Value.Date)
                openFromSp = True
                If dst_report IsNot Nothing AndAlso dst_report.Tables.Count > 0 Then
                    Dim dt As DataTable = dst_report.Tables(0)
                    If dst_report.Tables.Count > 1 AndAlso dst_report.Tables(1).Rows.Count > 0 Then
                        Dim tOp As DataTable = dst_report.Tables(1)
                        If Not openFromSp Then
                            openBal = IsNull(tOp.Rows(0)("open_balance"), 0D)
                            openFromSp = True
                        End If
                    End If
                    ' With no rows in the range, debit and credit stay at the zeros set above and
                    ' the closing balance is openBal.
                    If dt.Rows.Count > 0 Then
                        ' Debit/Credit من الأعمدة المُوحّدة إن وُجدت (SP)، وإلا من amt.
                        Dim vDebit As Decimal, vCredit As Decimal
                        ' Separate Debit and Credit columns take priority. Otherwise the signed
                        ' amt column is split by its sign. Example: amt values 50, -20 and 30 give
                        ' a debit of 80 and a credit of 20.
                        If dt.Columns.Contains("Debit") AndAlso dt.Columns.Contains("Credit") Then
                            vDebit = IsNull(dt.Compute("SUM(Debit)", ""), 0D)
                            vCredit = IsNull(dt.Compute("SUM(Credit)", ""), 0D)
                        Else
                            vDebit = IsNull(dt.Compute("SUM(amt)", "amt > 0"), 0D)
                            ' Compute returns DBNull when no row matches the filter. The value
                            ' goes through IsNull with a 0 default before CDec and Abs turn the
                            ' negative sum into a positive credit.
                            vCredit = Math.Abs(CDec(IsNull(dt.Compute("SUM(amt)", "amt < 0"), 0D)))
                        End If
                        txt_debit.Text = Format_Currency(vDebit)
                        txt_credit.Text = Format_Currency(vCredit)
                        Dim vClose As Decimal = vDebit - vCredit
                        ' With openBal 100 and the totals above, the closing balance is 100 + 80 -
                        ' 20 = 160.
                        If openFromSp Then vClose = openBal + vDebit - vCredit
                        txt_close_balance.Text = Format_Currency(vClose)
                    Else
                        ' No transactions in selected date range.
                        txt_close_balance.Text = Format_Currency(openBal)
                    End If
                End If
                ' Only for language id 2, doc_name is rewritten with Doc_name's label for each
                ' row's from_doc_type. AcceptChanges then marks the edited rows as unchanged, so
                ' they are not held as pending modifications.
                If default_language_master_id = 2 AndAlso dst_report.Tables.Count > 0 Then
                    Dim dt = dst_report.Tables(0)
                    If dt.Columns.Contains("from_doc_type") AndAlso dt.Columns.Contains("doc_name") Then
                        For Each row As DataRow In dt.Rows
                            row("doc_name") = Doc_name(IsNull(row("from_doc_type"), ""))
                        Next
                        dt.AcceptChanges()
                    End If
                End If

                ' Runs after binding so the record count reflects the rows just loaded.
                UpdateGridSummary()
                Return dst_report
            Catch ex As Exception
                MsgBox("Load_report: " & ex.Message, MsgBoxStyle.Critical, "Load_report", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return Nothing
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Makes the grid read-only, with single full-row selection and columns that fill the width. It
    ''' then gives the known columns readable headers and currency formatting.
    ''' </summary>
    Private Sub ApplyProjectGridPresentation()
        If DataGridView1 Is Nothing Then Return

        With DataGridView1
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .MultiSelect = False
            .ReadOnly = True
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End With

        SetGridColumnHeader("tran_date", "Date")
        SetGridColumnHeader("tran_ref", "Transaction Ref")
        SetGridColumnHeader("from_doc_ref", "Document Ref")
        SetGridColumnHeader("from_doc_type", "Document Type")
        SetGridColumnHeader("doc_name", "Document")
        SetGridColumnHeader("descr", "Description")
        SetGridColumnHeader("dueDate", "Due Date")
        SetGridColumnHeader("User_Name", "User")
        SetGridColumnHeader("acc_name", "Account")
        SetGridColumnHeader("amt", "Net Amount")

        ConfigureCurrencyColumn("Debit")
        ConfigureCurrencyColumn("Credit")
        ConfigureCurrencyColumn("amt")
    End Sub

    Private Sub SetGridColumnHeader(columnName As String, headerText As String)
        If Not DataGridView1.Columns.Contains(columnName) Then Return
        Dim column = DataGridView1.Columns(columnName)
        column.HeaderText = headerText
        ' Only ever raises the minimum width, so a larger minimum set earlier is kept.
        column.MinimumWidth = Math.Max(column.MinimumWidth, 90)
    End Sub

    ''' <summary>
    ''' Currency columns get the shared format, right alignment for both cells and header, and a
    ''' minimum width of at least 110.
    ''' </summary>
    Private Sub ConfigureCurrencyColumn(columnName As String)
        If Not DataGridView1.Columns.Contains(columnName) Then Return
        Dim column = DataGridView1.Columns(columnName)
        column.DefaultCellStyle.Format = Currency_Format
        column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        column.MinimumWidth = Math.Max(column.MinimumWidth, 110)
    End Sub

    Private Sub UpdateGridSummary()
        ' Does nothing when either control is missing. Adding rows is switched off, so the grid
        ' row count equals the number of bound rows.
        If gridCard Is Nothing OrElse DataGridView1 Is Nothing Then Return
        gridCard.SummaryText = "Records: " & DataGridView1.Rows.Count.ToString()
    End Sub

    ''' <summary>
    ''' If the dialog is cancelled or nothing is selected, the handler returns before touching the
    ''' totals or the current account.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Using po As New Cus_List_Help()
                po.Backoffice_mode = True
                If po.ShowDialog(Me) <> DialogResult.OK Then Return
                If po.Selected_Customer Is Nothing Then Return

                ' The totals are cleared before the new account loads, so a load that fails does
                ' not leave the previous account's figures on screen.
                txt_credit.Text = Currency(0D, False)
                txt_debit.Text = Currency(0D, False)
                txt_close_balance.Text = Currency(0D, False)
                Dim row = po.Selected_Customer
                If row Is Nothing Then Return
                txt_code.Text = IsNull(row.Cells("code").Value, String.Empty).ToString()
                txt_name.Text = IsNull(row.Cells("name").Value, String.Empty).ToString()
                ' Assigning this raises TextChanged, which reloads the report. If the same account
                ' is picked again the text does not change, so the report is reloaded directly.
                Dim newRef As String = IsNull(row.Cells("acc_ref").Value, String.Empty).ToString()
                If txt_acc_ref.Text = newRef Then Load_report(newRef)
                txt_acc_ref.Text = newRef
            End Using
        Catch ex As Exception
            MsgBox("Button3_Click: " & ex.Message, MsgBoxStyle.Critical, "Button3_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Any change to the text reloads the report, including the assignment made by the picker
    ''' button. An empty reference still runs the stored procedure with an empty acc_ref, and the
    ''' opening balance then comes back as 0.
    ''' </summary>
    Private Sub txt_acc_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_acc_ref.TextChanged
        Load_report(txt_acc_ref.Text)
    End Sub

    ''' <summary>
    ''' Uses its own connection, separate from Load_report's. It sums debits minus credits for the
    ''' account from 1 January of fromDate's year up to fromDate, so earlier years never count. For
    ''' a from-date of 1 January the range is empty and the result is 0.
    ''' </summary>
    Private Function GetOpenBalanceCurrentYear(ByVal acc_ref As String, ByVal fromDate As Date) As Decimal
        If String.IsNullOrWhiteSpace(acc_ref) Then Return 0D
        Dim start As New Date(fromDate.Year, 1, 1)
        Using newConnection = GetConnection(60)
            ' A missing connection also gives 0, which cannot be told apart from a real zero
            ' opening balance.
            If newConnection Is Nothing Then Return 0D

            Using sqlCmd6 As New SqlClient.SqlCommand _
        (vbLf & "SELECT SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0)) AS open_balance" & vbLf & _
         "FROM acc_tran_header h" & vbLf & _
         "INNER JOIN acc_trans_master m ON m.tran_ref = h.tran_ref" & vbLf & _
         "WHERE m.acc_ref = @acc_ref" & vbLf & _
         "  AND h.tran_date >= @s" & vbLf & _
         "  AND h.tran_date < @e;", newConnection)

                sqlCmd6.Parameters.AddWithValue("@acc_ref", acc_ref)
                sqlCmd6.Parameters.AddWithValue("@s", start)
                ' The upper bound is strict and uses the date part only. Postings dated on the
                ' from-date therefore belong to the period, not to the opening balance.
                sqlCmd6.Parameters.AddWithValue("@e", fromDate.Date)

                ' SUM over no rows returns NULL, so an account with no earlier postings this year
                ' gives 0.
                Return IsNull(sqlCmd6.ExecuteScalar(), 0D)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Opens a receipt voucher form that is not modal and passes it the current customer code.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim pop As New frm_receipt_voucher
        pop.Show()
        ' This is set after Show, so the new form's Load has already run when the code arrives.
        pop.txt_customer.Text = txt_code.Text
    End Sub

    ''' <summary>
    ''' Set at the end of the Load handler. Load_report does nothing while it is False.
    ''' </summary>
    Public Property Loaded As Boolean = False
    Public Property FromOther_Form As Boolean = False

    Private Sub frm_customer_statement_report_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The receipt-voucher link is enabled only when the pages table has a row with page_id 260
        ' or 398.
        If dst_pages.Tables("pages").Select("page_id in ('260','398')").Length() > 0 Then
            lbl_receipt_voucher.Enabled = True
        Else
            lbl_receipt_voucher.Enabled = False
        End If
        ' From July onward the range starts 30 days back. In the first half of the year it starts
        ' on 1 January. The ValueChanged this raises is ignored because Loaded is still False.
        If Now.Month > 6 Then
            DateTimePicker1.Value = DateAdd(DateInterval.Day, -30, Now)
        Else
            DateTimePicker1.Value = New Date(Now.Year, 1, 1)
        End If
        ' Set last so that none of the setup above starts a load. After this, a load happens only
        ' when the account text or a date changes.
        Loaded = True
    End Sub
    ''' <summary>
    ''' Either date change reloads the report for the current account text.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Load_report(txt_acc_ref.Text)
    End Sub
    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        Load_report(txt_acc_ref.Text)
    End Sub
    ''' <summary>
    ''' Maps a document type code to its Arabic label when language id 2 is active. Unknown codes,
    ''' and every other language, return the code unchanged.
    ''' </summary>
    Public Function Doc_name(vl As String) As String
        Try
            Select Case default_language_master_id
                Case 2
                    Select Case vl
                        Case "IN"
                            Return "فاتورة مبيعات"
                        Case "SR"
                            Return "مرتجع مبيعات"
                        Case "RV"
                            Return "سند قبض"
                        Case "PV"
                            Return "سند دفع"
                        Case "DT"
                            Return "سند توصيل بضاعه"
                        Case "CLRQ"
                            Return "تسوية حساب البنك"
                        Case "PINV"
                            Return "فاتورة مشتريات"
                        Case "GRN"
                            Return "سند استلام بضاعة"
                        Case "Manual"
                            Return "قيد محاسبى يدوي"
                        Case "EXPT"
                            Return "سند مصروف"
                        Case "LT"
                            Return "سند تحويل بضاعة"
                        Case "CN"
                            Return "اشعار دائن"
                        Case "DN"
                            Return "اشعار مدين"
                        Case Else
                            Return vl
                    End Select
                Case Else

            End Select
            Return vl
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Prints the journal summary layout from a copy of the loaded data. It adds the company data
    ''' and rewrites every account's stored balance before building the report.
    ''' </summary>
    Public Sub PrintReport()

        Try

            If dst_report Is Nothing OrElse dst_report.Tables.Count = 0 Then Return
            Dim lDataSet As DataSet
            ' The work is done on a copy, so renaming tables and adding COMPANY_MASTER leave the
            ' grid's bound DataSet untouched.
            lDataSet = dst_report.Copy
            lDataSet.DataSetName = "customer_statement"
            If lDataSet.Tables.Count > 0 Then
                ' The statement rows go to the report under the name customer_statement, next to
                ' COMPANY_MASTER.
                lDataSet.Tables(0).TableName = "customer_statement"
            End If
            Dim strpath As String

            Using newConnection = GetConnection(60)
                If newConnection Is Nothing Then Return
                Using sqlCmd1 As New SqlClient.SqlCommand("SELECT * FROM company_master", newConnection)
                    sqlCmd1.CommandType = CommandType.Text
                    sqlCmd1.CommandTimeout = 0
                    Using sqlDa1 As New SqlClient.SqlDataAdapter(sqlCmd1)
                        sqlDa1.Fill(lDataSet, "COMPANY_MASTER")
                    End Using
                End Using

                ' Rewrites acc_master.balance for every account as the net of all its postings,
                ' not just the account shown. OUTER APPLY keeps accounts that have no postings,
                ' and their balance becomes NULL. This runs on every print.
                Using sqlCmd2 As New SqlClient.SqlCommand _
            ("
UPDATE A
SET A.balance = T.sumAmt
FROM acc_master AS A
OUTER APPLY (
    SELECT SUM(ISNULL(drAmt,0)-ISNULL(crAmt,0)) AS sumAmt
    FROM acc_trans_master 
    WHERE acc_trans_master.acc_ref = A.acc_ref
) AS T;", newConnection)

                    sqlCmd2.CommandType = CommandType.Text
                    sqlCmd2.CommandTimeout = 0
                    sqlCmd2.ExecuteNonQuery()
                End Using
            End Using

            Dim freportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            ' Any language other than id 1 gets the Arabic layout. A .rpt file in Report_Path is
            ' used when it exists; otherwise the built-in report class is used.
            If default_language_master_id <> 1 Then 'Arabic Rpt
                strpath = IO.Path.Combine(con().Report_Path, "rpt_acc_joural_summary_ar.rpt")
                If IO.File.Exists(strpath) Then
                    freportDocument.Load(strpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    freportDocument = New rpt_acc_joural_summary_ar
                End If

            Else
                strpath = IO.Path.Combine(con().Report_Path, "rpt_acc_joural_summary_en.rpt")
                If IO.File.Exists(strpath) Then
                    freportDocument.Load(strpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    freportDocument = New rpt_acc_joural_summary_en
                End If
            End If


            freportDocument.SetDataSource(lDataSet)
            ' The dates are passed as text formatted with GlobalDatedFromat, taken from the
            ' pickers as they are now.
            freportDocument.SetParameterValue("fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
            freportDocument.SetParameterValue("todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
            freportDocument.SetParameterValue("curr", Default_Currency_Decimal)

            freportDocument.SetParameterValue("open", openBal)

            Dim frm = New frmReports_Viewer()
            frm.CrystalReportViewer1.ReportSource = freportDocument
            ' The report document is closed and disposed when the viewer closes, not here, because
            ' the viewer still shows it after Show returns.
            AddHandler frm.FormClosed,
                Sub()
                    Try
                        freportDocument.Close()
                        freportDocument.Dispose()

                    Catch
                    End Try
                End Sub
            frm.Show()
        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, MsgBoxStyle.Critical, "Button1_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

        Try
            ' Clicks on headers (index -1) are ignored.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            If DataGridView1.CurrentRow Is Nothing Then Return
            Dim r = DataGridView1.CurrentRow

            ' double-click tran_ref → open the journal transaction directly.
            If DataGridView1.Columns.Contains("tran_ref") AndAlso e.ColumnIndex = DataGridView1.Columns("tran_ref").Index Then
                Dim tr = r.Cells("tran_ref").Value
                ' An empty tran_ref cell opens nothing.
                If tr IsNot Nothing AndAlso tr IsNot DBNull.Value Then
                    Dim f = New frm_double_entery_tran()
                    f.ScreenMode = LanriDex.Accounts.Transactions.EnteryMode.Edit
                    f.tran_ref = tr.ToString()
                    f.Show()
                End If
                Return
            End If

            If Not DataGridView1.Columns.Contains("from_doc_type") Then Return
            If Not DataGridView1.Columns.Contains("from_doc_ref") Then Return
            Dim docType = IsNull(r.Cells("from_doc_type").Value, "").ToString().Trim()
            Dim docRef = IsNull(r.Cells("from_doc_ref").Value, "").ToString().Trim()


            ' Chooses a report by source document type. Types not listed here do nothing.
            Select Case docType
                Case "INV"
                    Dim pop = New frmBil_Report()
                    pop.txtBillNo.Text = docRef
                    pop.cmb_branch.SelectedValue = Branch_Code
                    Dim paperSize As String = "Roll"
                    ' The paper size comes from the first Posmaster row and defaults to Roll. A4,
                    ' in any letter case, selects index 1; anything else selects index 0.
                    If PosDataSet IsNot Nothing AndAlso PosDataSet.Tables.Contains("Posmaster") AndAlso PosDataSet.Tables("Posmaster").Rows.Count > 0 Then
                        paperSize = IsNull(PosDataSet.Tables("Posmaster").Rows(0)("papper_size"), "Roll").ToString()
                    End If
                    If DataGridView1.Columns.Contains("doc_date") Then
                        ' Uses doc_date only when that column exists, falling back to the current
                        ' time when the cell is null.
                        pop.sale_date = CDate(IsNull(r.Cells("doc_date").Value, Now))
                    End If
                    pop.ComboBox1.SelectedIndex = If(String.Equals(paperSize, "A4", StringComparison.OrdinalIgnoreCase), 1, 0)
                    ' Calls the report form's print handler directly without showing the form.
                    pop.btnPrint_Click(sender, EventArgs.Empty)

                Case "RV"
                    Dim pop As New pop_receipt_voucher
                    pop.txtDocRefFrom.Text = docRef
                    pop.txtfromcust.Text = ""
                    pop.btnPrint_Click(sender, EventArgs.Empty)

                Case "Receipt"
                    Dim pop As New pop_pos_receipt_voucher_report
                    pop.rd_details.Checked = True
                    pop.txt_bill_no.Text = docRef
                    ' A ten-year window back from now, so the receipt is found by its number
                    ' whatever its date.
                    pop.dtfrom.Value = DateAdd(DateInterval.Year, -10, Now)
                    pop.dtto.Value = Now
                    pop.btnPrint_Click(sender, EventArgs.Empty)
                Case "IN"
                    If Not DataGridView1.Columns.Contains("tran_date") Then Return
                    ' The row's tran_date is used as both ends of the date range, so the search
                    ' pairs the document ref with that single day. A null date falls back to
                    ' today.
                    Dim d As Date = CDate(IsNull(r.Cells("tran_date").Value, Now))
                    Dim frm = New frmSalesInvoice_Report()
                    frm.txtDocRefFrom.Text = docRef
                    frm.txtDocRefTo.Text = docRef
                    frm.MaskedTextBox1.Text = Format(d, GlobalDatedFromat)
                    frm.MaskedTextBox2.Text = Format(d, GlobalDatedFromat)
                    frm.btnPrint_Click(Me, EventArgs.Empty)
                Case "PINV"
                    If Not DataGridView1.Columns.Contains("tran_date") Then Return
                    Dim d2 As Date = CDate(IsNull(r.Cells("tran_date").Value, Now))
                    Dim frm As New Pop_Purchase_iNVOICE_Report()
                    frm.txtDocRefFrom.Text = docRef
                    frm.txtDocRefTo.Text = docRef
                    frm.MaskedTextBox1.Text = Format(d2, GlobalDatedFromat)
                    frm.MaskedTextBox2.Text = Format(d2, GlobalDatedFromat)
                    frm.btnPrint_Click(Me, EventArgs.Empty)
                Case "PR"
                    If Not DataGridView1.Columns.Contains("tran_date") Then Return
                    Dim d3 As Date = CDate(IsNull(r.Cells("tran_date").Value, Now))
                    Dim frm = New frmPurchaseReturn_Report()
                    frm.txtDocRefFrom.Text = docRef
                    frm.txtDocRefTo.Text = docRef
                    frm.MaskedTextBox1.Text = Format(d3, GlobalDatedFromat)
                    frm.MaskedTextBox2.Text = Format(d3, GlobalDatedFromat)
                    frm.btnPrint_Click(Me, EventArgs.Empty)
                Case "PV"
                    Dim pop As New pop_payment_voucher
                    pop.txtDocRefFrom.Text = docRef
                    pop.MaskedTextBox1.Text = ""
                    pop.MaskedTextBox2.Text = ""
                    pop.rd_pr_document.Checked = True
                    ' The date boxes are cleared, and the search runs by the document reference
                    ' with the per-document option checked.
                    pop.btnPrint_Click(Me, EventArgs.Empty)

                Case "SR"

                    If Not DataGridView1.Columns.Contains("tran_date") Then Return
                    Dim d4 As Date = CDate(IsNull(r.Cells("tran_date").Value, Now))
                    Dim frm = New frmSalesReturn_Report()
                    frm.txtDocRefFrom.Text = docRef
                    frm.txtDocRefTo.Text = docRef
                    frm.MaskedTextBox1.Text = Format(d4, GlobalDatedFromat)
                    frm.MaskedTextBox2.Text = Format(d4, GlobalDatedFromat)
                    frm.btnPrint_Click(Me, EventArgs.Empty)
            End Select

        Catch ex As Exception
            MsgBox("DataGridView1_CellDoubleClick: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellDoubleClick", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub Button3_Click_1(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' This button prints the journal summary layout; the statement layout has its own button.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        PrintReport()
    End Sub

    ''' <summary>
    ''' print customer statement layout
    ''' </summary>
    Public Sub printStatementLayout()
        ' Follows the same steps as PrintReport but with the customer statement layout. The
        ' commands are disposed by hand right after use instead of through Using blocks.
        Try
            Dim sqlCmd1 As SqlClient.SqlCommand
            Dim sqlCmd2 As SqlClient.SqlCommand
            Dim sqlDa1 As SqlClient.SqlDataAdapter
            Using newConnection = GetConnection(60)
                Dim lDataSet As DataSet
                Dim ddw As ReportDocument
                Dim strpath As String
                Dim dds As frmReports_Viewer

                If newConnection Is Nothing Then Return
                If dst_report Is Nothing OrElse dst_report.Tables.Count = 0 Then Return

                lDataSet = Nothing

                sqlCmd1 = Nothing
                sqlCmd2 = Nothing
                sqlDa1 = Nothing
                ddw = Nothing
                dds = Nothing

                lDataSet = dst_report.Copy
                lDataSet.DataSetName = "customer_statement"

                If lDataSet.Tables.Count > 0 Then
                    lDataSet.Tables(0).TableName = "customer_statement"
                End If


                sqlCmd1 = New SqlClient.SqlCommand("SELECT * FROM company_master", newConnection) With {
                    .CommandType = CommandType.Text,
                    .CommandTimeout = 0
                    }


                sqlDa1 = New SqlClient.SqlDataAdapter(sqlCmd1)
                sqlDa1.Fill(lDataSet, "COMPANY_MASTER")

                sqlDa1.Dispose()
                sqlDa1 = Nothing

                sqlCmd1.Dispose()
                sqlCmd1 = Nothing

                ' Same per-account balance rewrite as in PrintReport.
                sqlCmd2 = New SqlClient.SqlCommand _
                        ("
                    UPDATE acc_master
                    SET balance = (
                        SELECT SUM(ISNULL(drAmt,0)-ISNULL(crAmt,0)) 
                        FROM acc_trans_master
                        WHERE acc_trans_master.acc_ref = acc_master.acc_ref
                    );",
                         newConnection) With {
                        .CommandType = CommandType.Text,
                        .CommandTimeout = 0
                        }

                ' The correlated subquery also gives NULL for accounts with no postings, the same
                ' result as the OUTER APPLY form in PrintReport.
                sqlCmd2.ExecuteNonQuery()
                sqlCmd2.Dispose()
                sqlCmd2 = Nothing


                ddw = New ReportDocument

                If default_language_master_id <> 1 Then 'Arabic Rpt
                    strpath = IO.Path.Combine(con().Report_Path, "rpt_acc_customer_statement_ar.rpt")
                    If IO.File.Exists(strpath) Then
                        ddw.Load(strpath, OpenReportMethod.OpenReportByDefault)
                    Else
                        ddw = New rpt_acc_customer_statement_ar
                    End If

                Else
                    strpath = IO.Path.Combine(con().Report_Path, "rpt_acc_customer_statement_en.rpt")
                    If IO.File.Exists(strpath) Then
                        ddw.Load(strpath, OpenReportMethod.OpenReportByDefault)
                    Else
                        ddw = New rpt_acc_customer_statement_en
                    End If
                End If

                ddw.SetDataSource(lDataSet)
                ddw.SetParameterValue("fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
                ddw.SetParameterValue("todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
                ddw.SetParameterValue("curr", Default_Currency_Decimal)

                ddw.SetParameterValue("open", openBal)

                dds = New frmReports_Viewer()
                dds.CrystalReportViewer1.ReportSource = ddw
                ' Clears the viewer's report source before closing and disposing the report and
                ' the copied DataSet. Each step has its own Try, so a failure in one does not skip
                ' the others.
                AddHandler dds.FormClosed,
                    Sub(_s As Object, _e As FormClosedEventArgs)
                        Try
                            If dds.CrystalReportViewer1 IsNot Nothing Then dds.CrystalReportViewer1.ReportSource = Nothing
                        Catch
                        End Try
                        Try
                            If ddw IsNot Nothing Then
                                ddw.Close()
                                ddw.Dispose()
                            End If
                        Catch
                        End Try
                        Try
                            If lDataSet IsNot Nothing Then lDataSet.Dispose()
                        Catch
                        End Try
                    End Sub
                dds.Show()
            End Using
        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, MsgBoxStyle.Critical, "Button1_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the statement layout from the data of the last load.
    ''' </summary>
    Private Sub btnPrintStatementLayout_Click(sender As Object, e As EventArgs) Handles btnPrintStatementLayout.Click
        printStatementLayout()
    End Sub
End Class
