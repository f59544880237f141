' Shows a customer's account statement for a date range, fills it from a stored procedure and
' turns it into a printable Crystal report. Picking a customer, editing the account reference or
' changing either date picker each call Load_report. Load_report fills the shared dst_report,
' binds it to the grid and works out the opening, debit, credit and closing totals. The print
' button and the grid's double-click both read what Load_report last loaded. The Loaded flag, set
' only at the end of the form's Load handler, keeps those triggers from querying while the form is
' still being built.
Imports System.Data.Common
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>
''' Statement form. dst_report holds the last loaded statement; table 0 holds the detail lines and
''' table 1 the opening balance.
''' </summary>
Public Class frm_customer_statement_report
    Dim dst_account As DataSet
    Property dst_report As DataSet

    ''' <summary>
    ''' Runs load_customer_statement for the account and the two picker dates, binds the result and
    ''' fills the total boxes, and returns the DataSet or Nothing. It also assigns dst_report
    ''' itself, so callers that throw the return value away still leave the new data in dst_report.
    ''' </summary>
    Function Load_report(acc_ref As String) As DataSet

        ' Change events fire while the designer and the Load handler set control values; until
        ' Load finishes they return here without querying.
        If Loaded = False Then
            Load_report = Nothing
            Exit Function
        End If

        Using con As SqlClient.SqlConnection = GetConnection(60)
            ' On a failed connection dst_report keeps whatever the previous call loaded.
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Load_report = Nothing
                Exit Function
            End If

            ' A fresh DataSet on each call, so tables from the previous account or range never mix
            ' with the new ones.
            dst_report = New DataSet()

            Try
                ' تهيئة قبل الاستدعاء
                txt_open_balance.Text = "0"
                txt_debit.Text = "0"
                txt_credit.Text = "0"
                txt_close_balance.Text = "0"

                Using cmd As New SqlClient.SqlCommand("load_customer_statement", con)
                    cmd.CommandType = CommandType.StoredProcedure
                    ' A timeout of 0 lets the procedure run without a limit.
                    cmd.CommandTimeout = 0

                    ' باراميترات الـ SP: @acc_ref, @fromdate, @todate
                    cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = acc_ref
                    ' Only the date part is sent, so each bound is midnight of the chosen day.
                    cmd.Parameters.Add("@fromdate", SqlDbType.DateTime).Value = DateTimePicker1.Value.Date
                    cmd.Parameters.Add("@todate", SqlDbType.DateTime).Value = DateTimePicker2.Value.Date

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dst_report)
                    End Using
                End Using

                ' With no tables the DataMember is cleared, so the grid does not look for a table
                ' that isn't there.
                DataGridView1.DataSource = dst_report
                If dst_report.Tables.Count > 0 Then
                    DataGridView1.DataMember = dst_report.Tables(0).TableName
                Else
                    DataGridView1.DataMember = Nothing
                End If
                ' إخفاء الأعمدة الإدارية لو موجودة
                If DataGridView1.Columns.Contains("acc_ref") Then DataGridView1.Columns("acc_ref").Visible = False
                If DataGridView1.Columns.Contains("user_id") Then DataGridView1.Columns("user_id").Visible = False
                If DataGridView1.Columns.Contains("tran_id") Then DataGridView1.Columns("tran_id").Visible = False
                If DataGridView1.Columns.Contains("sub_code") Then DataGridView1.Columns("sub_code").Visible = False
                If DataGridView1.Columns.Contains("sub_name") Then DataGridView1.Columns("sub_name").Visible = False
                ' amt stays visible but takes the shared currency format.
                If DataGridView1.Columns.Contains("amt") Then DataGridView1.Columns("amt").DefaultCellStyle.Format = Currency_Format

                ' حساب المجاميع
                Dim dblOpen As Decimal = 0D
                Dim dblDebit As Decimal = 0D
                Dim dblCredit As Decimal = 0D

                ' Debits are the sum of positive amt values and credits the sum of negative ones,
                ' so dblCredit is zero or negative. Compute returns DBNull when no row matches the
                ' filter, and the total then stays 0.
                If dst_report.Tables.Count > 0 AndAlso dst_report.Tables(0).Rows.Count > 0 Then
                    Dim dtDetails As DataTable = dst_report.Tables(0)

                    Dim sumDebitObj = dtDetails.Compute("SUM(amt)", "amt > 0")
                    Dim sumCreditObj = dtDetails.Compute("SUM(amt)", "amt < 0")

                    If sumDebitObj IsNot DBNull.Value Then dblDebit = Convert.ToDecimal(sumDebitObj)
                    If sumCreditObj IsNot DBNull.Value Then dblCredit = Convert.ToDecimal(sumCreditObj)
                End If

                ' The opening balance comes from the first row of the second result set. If the
                ' procedure returns only one table, it stays 0.
                If dst_report.Tables.Count > 1 AndAlso dst_report.Tables(1).Rows.Count > 0 Then
                    Dim opObj = dst_report.Tables(1).Rows(0)("open_balance")
                    If opObj IsNot DBNull.Value Then dblOpen = Convert.ToDecimal(opObj)
                End If

                ' Credits are already negative, so everything is added. Opening 100 with amounts
                ' 50, -30 and 20 gives debit 70, credit -30 and closing 140.
                Dim dblClose As Decimal = dblOpen + dblDebit + dblCredit

                ' تنسيق النصوص
                txt_open_balance.Text = Format_Currency(dblOpen)
                txt_debit.Text = Format_Currency(dblDebit)
                txt_credit.Text = Format_Currency(dblCredit)
                txt_close_balance.Text = Format_Currency(dblClose)

                ' For language id 2, only doc_name is rewritten with the Arabic labels from
                ' Doc_name. from_doc_type keeps its code, which the double-click handler still
                ' matches on.
                If default_language_master_id = 2 Then
                    If (dst_report IsNot Nothing) AndAlso (dst_report.Tables.Count > 0) Then
                        Dim dt = dst_report.Tables(0)
                        If (dt.Columns.Contains("doc_name") AndAlso dt.Columns.Contains("from_doc_type")) Then
                            For Each row As DataRow In dt.Rows
                                If (Not row.IsNull("from_doc_type")) Then
                                    row("doc_name") = Doc_name(Convert.ToString(row("from_doc_type")))
                                End If
                            Next
                            ' AcceptChanges marks the rewritten rows as unchanged, so the label
                            ' swap does not show up as pending edits.
                            dt.AcceptChanges()
                        End If
                    End If
                End If
                Load_report = dst_report

            Catch ex As Exception
                ' On any failure the caller gets Nothing, but dst_report still points at the
                ' DataSet created above, however far it was filled.
                MsgBox("Load_report: " & ex.Message, MsgBoxStyle.Critical, "Load_report")
                Load_report = Nothing
            Finally
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Opens the customer picker as a modal dialog and loads the chosen customer's statement.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Using x As New Cus_List_Help()
                x.Backoffice_mode = True
                x.BringToFront()
                If x.ShowDialog = DialogResult.OK Then
                    If x.Selected_Customer IsNot Nothing Then
                        ' The totals are cleared before the new customer is shown, so the previous
                        ' customer's figures never sit beside the new name.
                        txt_credit.Text = "0"
                        txt_debit.Text = "0"
                        txt_open_balance.Text = "0"
                        txt_close_balance.Text = "0"

                        txt_code.Text = IsNull(x.Selected_Customer.Cells("code").Value, "")
                        txt_name.Text = IsNull(x.Selected_Customer.Cells("name").Value, "")
                        ' Setting this box raises TextChanged, which already runs Load_report when
                        ' the text differs. The explicit call below also covers picking the same
                        ' account again, where no change event fires.
                        txt_acc_ref.Text = IsNull(x.Selected_Customer.Cells("acc_ref").Value, "")
                        If Not String.IsNullOrWhiteSpace(txt_acc_ref.Text) Then
                            dst_report = Load_report(txt_acc_ref.Text)
                        End If
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox("Button3_Click: " & ex.Message, MsgBoxStyle.Critical, "Button3_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Every edit to the account reference reloads the statement, including an empty one, which is
    ''' still sent to the procedure.
    ''' </summary>
    Private Sub txt_acc_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_acc_ref.TextChanged
        Load_report(txt_acc_ref.Text)
    End Sub

    ''' <summary>
    ''' Opens the receipt voucher form non-modally. The customer code is filled in after Show, so it
    ''' is set once that form's Load has run.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim x As New frm_receipt_voucher()
        x.Show()
        x.txt_customer.Text = txt_code.Text
    End Sub

    ''' <summary>
    ''' Set only at the end of a successful Load; Load_report does nothing while it is False.
    ''' </summary>
    Property Loaded As Boolean = False
    ''' <summary>
    ''' When True, the dates are not reset on Load, so a caller that sets them before showing the
    ''' form keeps its range.
    ''' </summary>
    Property FromOther_Form As Boolean = False
    ''' <summary>
    ''' Checks that a connection can be opened, sets the receipt voucher link from the page
    ''' permissions and then sets the default start date. If the connection check fails, Loaded
    ''' stays False and the form never loads data.
    ''' </summary>
    Private Sub frm_customer_statement_report_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Using con = GetConnection(60)
                If con Is Nothing Then Return
            End Using

            Dim bAllowed As Boolean = False
            ' The link is enabled when the pages table holds a row with page_id 260 or 398. A
            ' missing or empty table leaves it disabled.
            If dst_pages IsNot Nothing AndAlso dst_pages.Tables.Contains("pages") Then
                Dim dt = dst_pages.Tables("pages")
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim dr = dt.Select("page_id IN ('260','398')")
                    bAllowed = (dr IsNot Nothing AndAlso dr.Length > 0)
                End If
            End If
            lbl_receipt_voucher.Enabled = bAllowed

            If Not FromOther_Form Then
                ' This assignment fires DateTimePicker1_ValueChanged, but Loaded is still False
                ' here, so no query runs until a later change.
                DateTimePicker1.Value = DateAdd(DateInterval.Day, -30, Now())
            End If
            Loaded = True
        Catch ex As Exception
            MsgBox("frm_customer_statement_report_Load: " & ex.Message, MsgBoxStyle.Critical, "frm_customer_statement_report_Load")
        End Try
    End Sub

    ''' <summary>
    ''' Both date pickers reload the statement for the current account on any change to either
    ''' bound.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        Load_report(txt_acc_ref.Text)
    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        Load_report(txt_acc_ref.Text)
    End Sub
    ''' <summary>
    ''' Maps a document type code to its Arabic label when the language id is 2. Any other language,
    ''' or an unknown code, returns the code unchanged.
    ''' </summary>
    Function Doc_name(vl As String) As String
        Try
            Select Case default_language_master_id
                Case 2
                    Select Case vl
                        Case "IN"
                            Doc_name = "فاتورة مبيعات"
                        Case "SR"
                            Doc_name = "مرتجع مبيعات"
                        Case "RV"
                            Doc_name = "سند قبض"
                        Case "PV"
                            Doc_name = "سند دفع"
                        Case "DT"
                            Doc_name = "سند توصيل بضاعه"
                        Case "CLRQ"
                            Doc_name = "تسوية حساب البنك"
                        Case "PINV"
                            Doc_name = "فاتورة مشتريات"
                        Case "GRN"
                            Doc_name = "سند استلام بضاعة"
                        Case "Manual"
                            Doc_name = "قيد محاسبى يدوي"
                        Case "EXPT"
                            Doc_name = "سند مصروف"
                        Case "LT"
                            Doc_name = "سند تحويل بضاعة"
                        Case "CN"
                            Doc_name = "اشعار دائن"
                        Case "DN"
                            Doc_name = "اشعار مدين"
                        Case Else
                            Doc_name = vl
                    End Select
                Case Else
                    Doc_name = vl
            End Select
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Prints the loaded statement. It copies dst_report, adds the company data, refreshes account
    ''' balances and opens a Crystal report in a non-modal viewer. Nothing happens until a statement
    ''' has been loaded.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub
                If dst_report Is Nothing OrElse dst_report.Tables.Count = 0 Then
                    Exit Sub
                End If

                Dim dst_acc_statment As DataSet = Nothing

                Dim cmd As SqlClient.SqlCommand = Nothing
                Dim cmdUpd As SqlClient.SqlCommand = Nothing
                Dim da As SqlClient.SqlDataAdapter = Nothing

                Dim rptdocument As ReportDocument = Nothing
                Dim rptviewer As frmReports_Viewer = Nothing
                ' The copy is named "customer_statement", as is its first table, because those are
                ' the names the report binds to. The second table keeps the name the adapter gave
                ' it.
                dst_acc_statment = dst_report.Copy()
                dst_acc_statment.DataSetName = "customer_statement"
                If dst_acc_statment.Tables.Count > 0 Then
                    dst_acc_statment.Tables(0).TableName = "customer_statement"
                End If

                cmd = New SqlClient.SqlCommand("SELECT * FROM company_master", con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                da = New SqlClient.SqlDataAdapter(cmd)
                ' The company rows are added as a COMPANY_MASTER table in the same copy, so the
                ' report reads both from one data source.
                da.Fill(dst_acc_statment, "COMPANY_MASTER")
                da.Dispose()
                da = Nothing
                cmd.Dispose()
                cmd = Nothing

                ' Recomputes balance for every row in acc_master, not only the chosen customer, as
                ' the sum of drAmt minus crAmt over its transactions. An account with no
                ' transactions gets NULL, because SUM over no rows is NULL.
                cmdUpd = New SqlClient.SqlCommand(vbLf &
                    "                    UPDATE acc_master" & vbLf &
                    "                    SET balance = (" & vbLf &
                    "                        SELECT SUM(ISNULL(drAmt,0) - ISNULL(crAmt,0))" & vbLf &
                    "                        FROM acc_trans_master WITH (NOLOCK)" & vbLf &
                    "                        WHERE acc_trans_master.acc_ref = acc_master.acc_ref" & vbLf &
                    "                    );", con)
                cmdUpd.CommandType = CommandType.Text
                cmdUpd.CommandTimeout = 0
                cmdUpd.ExecuteNonQuery()
                cmdUpd.Dispose()
                cmdUpd = Nothing

                Dim seldoc As String
                rptdocument = New ReportDocument
                ' Language id 1 uses the English layout and any other id the Arabic one. A .rpt
                ' file in the report path takes precedence, and the embedded report class is used
                ' only when the file is missing.
                If default_language_master_id = 1 Then
                    seldoc = Path.Combine(mycon.con().Report_Path, "rpt_acc_customer_statement_en.rpt")
                    If File.Exists(seldoc) Then
                        rptdocument.Load(seldoc, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptdocument = New rpt_acc_customer_statement_en
                    End If
                Else
                    seldoc = Path.Combine(mycon.con().Report_Path, "rpt_acc_customer_statement_ar.rpt")
                    If File.Exists(seldoc) Then
                        rptdocument.Load(seldoc, OpenReportMethod.OpenReportByDefault)
                    Else
                        rptdocument = New rpt_acc_customer_statement_ar
                    End If
                End If

                rptdocument.SetDataSource(dst_acc_statment)
                ' The dates go to the report as text in the shared date format, not as date
                ' values.
                rptdocument.SetParameterValue("fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
                rptdocument.SetParameterValue("todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
                rptdocument.SetParameterValue("curr", Default_Currency_Decimal)
                ' The opening balance is passed as the formatted text from its box, not as the
                ' decimal, and an empty box falls back to "0".
                rptdocument.SetParameterValue("open", If(String.IsNullOrWhiteSpace(txt_open_balance.Text), "0", txt_open_balance.Text))

                rptviewer = New frmReports_Viewer()
                rptviewer.CrystalReportViewer1.ReportSource = rptdocument

                ' The viewer is non-modal and outlives this method, so the report document and the
                ' copied DataSet are released only when the viewer closes. Each release sits in
                ' its own Try, so a failing step does not skip the next one.
                AddHandler rptviewer.FormClosed, Sub(_s, _e)
                                                     Try
                                                         If rptviewer.CrystalReportViewer1 IsNot Nothing Then
                                                             rptviewer.CrystalReportViewer1.ReportSource = Nothing
                                                         End If
                                                     Catch
                                                     End Try
                                                     Try
                                                         If rptdocument IsNot Nothing Then
                                                             rptdocument.Close()
                                                             rptdocument.Dispose()
                                                         End If
                                                     Catch
                                                     End Try
                                                     Try
                                                         If dst_acc_statment IsNot Nothing Then dst_acc_statment.Dispose()
                                                     Catch
                                                     End Try
                                                 End Sub

                rptviewer.Show()
            End Using
        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, MsgBoxStyle.Critical, "Button1_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking a tran_ref cell opens that journal entry for editing. Any other cell opens
    ''' the source document for the row by its type code and prints it.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            ' Header clicks (index -1) and a missing current row are ignored.
            If e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            If DataGridView1 Is Nothing OrElse DataGridView1.CurrentRow Is Nothing Then Exit Sub

            Dim row = DataGridView1.CurrentRow
            Dim HasCol = Function(colName As String) DataGridView1.Columns.Contains(colName)

            ' ===== إذا ضغط على عمود tran_ref → افتح قيد اليومية دائماً =====
            If HasCol("tran_ref") AndAlso DataGridView1.Columns("tran_ref").Index = e.ColumnIndex Then
                ' The value comes from the current cell, which the double-click has just made the
                ' tran_ref cell of this row.
                Dim value = If(DataGridView1.CurrentCell IsNot Nothing, DataGridView1.CurrentCell.Value, Nothing)
                If value Is Nothing OrElse IsDBNull(value) Then Exit Sub

                Dim x As New frm_double_entery_tran
                x.ScreenMode = LanriDex.Accounts.Transactions.EnteryMode.Edit
                x.tran_ref = Convert.ToString(value)
                x.Show()
                Exit Sub
            End If

            ' ===== تفاصيل الصف (نوع + مرجع + تاريخ) =====
            Dim docType As String = If(HasCol("from_doc_type") AndAlso row.Cells("from_doc_type").Value IsNot Nothing,
                                       Convert.ToString(row.Cells("from_doc_type").Value),
                                       String.Empty)

            Dim docRef As String = If(HasCol("from_doc_ref") AndAlso row.Cells("from_doc_ref").Value IsNot Nothing,
                                      Convert.ToString(row.Cells("from_doc_ref").Value),
                                      String.Empty)

            ' When tran_date is missing or does not parse, the document date falls back to today.
            Dim docDate As Date = Date.Today
            If HasCol("tran_date") AndAlso row.Cells("tran_date").Value IsNot Nothing AndAlso Not IsDBNull(row.Cells("tran_date").Value) Then
                Dim d As Date
                If Date.TryParse(Convert.ToString(row.Cells("tran_date").Value), d) Then docDate = d
            End If

            ' ===== إذا ضغط على أي عمود آخر → افتح المستند المرتبط =====
            Select Case docType
                ' "INV" opens the bill report and "IN" further down opens the sales invoice
                ' report. They are separate codes with separate targets.
                Case "INV"
                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub

                    Dim rollFormat As String = "Roll"
                    Try
                        ' The paper size comes from the first Posmaster row and defaults to
                        ' "Roll". A failed read is swallowed, so it also stays "Roll".
                        If PosDataSet IsNot Nothing AndAlso PosDataSet.Tables.Contains("Posmaster") AndAlso PosDataSet.Tables("Posmaster").Rows.Count > 0 Then
                            rollFormat = Convert.ToString(IsNull(PosDataSet.Tables("Posmaster").Rows(0)("papper_size"), "Roll"))
                        End If
                    Catch
                    End Try
                    ' Each target form is created, filled and printed by calling its print handler
                    ' directly, then disposed by Using without ever being shown here.
                    Using frm As New frmBil_Report()
                        frm.txtBillNo.Text = docRef
                        frm.cmb_branch.SelectedValue = Branch_Code
                        frm.sale_date = docDate
                        ' Only "A4", in any letter case, selects index 1; every other size selects
                        ' index 0.
                        frm.ComboBox1.SelectedIndex = If(String.Equals(rollFormat, "A4", StringComparison.OrdinalIgnoreCase), 1, 0)
                        frm.btnPrint_Click(Me, EventArgs.Empty)
                    End Using

                Case "RV"
                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub
                    Using frm As New pop_receipt_voucher()
                        frm.BringToFront()
                        frm.txtDocRefFrom.Text = docRef
                        frm.txtfromcust.Text = String.Empty
                        frm.btnPrint_Click(Me, EventArgs.Empty)
                    End Using

                Case "Receipt"
                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub
                    Using frm As New pop_pos_receipt_voucher_report()
                        frm.rd_details.Checked = True
                        frm.txt_bill_no.Text = docRef
                        ' The receipt report is searched over the last ten years up to now, so the
                        ' receipt is found by its number whatever its date.
                        frm.dtfrom.Value = DateAdd(DateInterval.Year, -10, Now())
                        frm.dtto.Value = Now()
                        frm.btnPrint_Click(Me, EventArgs.Empty)
                    End Using

                Case "IN"
                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub
                    Using frm As New frmSalesInvoice_Report()
                        frm.txtDocRefFrom.Text = docRef
                        frm.txtDocRefTo.Text = docRef
                        ' The invoice, purchase and return reports use the row's date as both
                        ' range bounds, so the reference and the date together identify the single
                        ' document.
                        frm.MaskedTextBox1.Text = Format(docDate, GlobalDatedFromat)
                        frm.MaskedTextBox2.Text = Format(docDate, GlobalDatedFromat)
                        frm.btnPrint_Click(Me, EventArgs.Empty)
                    End Using

                Case "PINV"
                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub
                    Using frm As New Pop_Purchase_iNVOICE_Report()
                        frm.txtDocRefFrom.Text = docRef
                        frm.txtDocRefTo.Text = docRef
                        frm.MaskedTextBox1.Text = Format(docDate, GlobalDatedFromat)
                        frm.MaskedTextBox2.Text = Format(docDate, GlobalDatedFromat)
                        frm.btnPrint_Click(Me, EventArgs.Empty)
                    End Using

                Case "PR"
                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub
                    Using frm As New frmPurchaseReturn_Report()
                        frm.txtDocRefFrom.Text = docRef
                        frm.txtDocRefTo.Text = docRef
                        frm.MaskedTextBox1.Text = Format(docDate, GlobalDatedFromat)
                        frm.MaskedTextBox2.Text = Format(docDate, GlobalDatedFromat)
                        frm.btnPrint_Click(Me, EventArgs.Empty)
                    End Using

                Case "PV"
                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub
                    Using frm As New pop_payment_voucher()
                        frm.txtDocRefFrom.Text = docRef
                        ' The payment voucher's date boxes are cleared and rd_pr_document is
                        ' checked, so the voucher is found by its reference alone.
                        frm.MaskedTextBox1.Text = String.Empty
                        frm.MaskedTextBox2.Text = String.Empty
                        frm.rd_pr_document.Checked = True
                        frm.btnPrint_Click(Me, EventArgs.Empty)
                    End Using

                Case "SR"
                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub
                    Using frm As New frmSalesReturn_Report()
                        frm.txtDocRefFrom.Text = docRef
                        frm.txtDocRefTo.Text = docRef
                        frm.MaskedTextBox1.Text = Format(docDate, GlobalDatedFromat)
                        frm.MaskedTextBox2.Text = Format(docDate, GlobalDatedFromat)
                        frm.btnPrint_Click(Me, EventArgs.Empty)
                    End Using

                ' Codes with no matching report, including ones with an empty reference, do
                ' nothing.
                Case Else
                    Exit Sub
            End Select

        Catch ex As Exception
            MsgBox("DataGridView1_CellDoubleClick: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellDoubleClick")
        End Try
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
