' Builds a report of point-of-sale payments grouped by payment method, with each method's charge,
' VAT on that charge and net amount due, and shows it as HTML in a preview dialog. On load the
' form fills the branch combo and a checklist of active payment methods, all checked. Print
' validates the filters, runs one SQL batch that returns the detail rows and a company row, and
' builds a per-method summary in memory from the detail. It then renders all three tables into one
' HTML page. `_paymentMethodsTable` is filled by `LoadPaymentMethods` and read later to caption
' the selected methods, so loading must happen before printing.
Imports System.Globalization
Imports System.Net
Imports System.Text

Public Class frm_pos_payment_method_report
    ''' <summary>
    ''' Checklist entry for one payment method. It keeps the code that the report query filters on,
    ''' separate from the text the user sees.
    ''' </summary>
    Private Class PaymentMethodListItem
        Public ReadOnly Code As String
        Public ReadOnly Name As String
        Public ReadOnly ChargePerc As Decimal
        Public ReadOnly DisplayText As String

        ''' <summary>
        ''' A Nothing row gives an entry with an empty code, which `AddUniquePaymentCode` later
        ''' ignores, so such an entry never reaches the query.
        ''' </summary>
        Public Sub New(row As DataRow)
            If row Is Nothing Then
                Code = String.Empty
                Name = String.Empty
                ChargePerc = 0D
                DisplayText = String.Empty
                Return
            End If

            ' Values go through `GetStringValue` and `GetDecimalValue`, so DBNull becomes an empty
            ' string or 0 and text is trimmed before it is shown or used as a filter.
            Code = GetStringValue(row("Code"))
            Name = GetStringValue(row("Name"))
            ChargePerc = GetDecimalValue(row("charge_perc"))
            DisplayText = BuildPaymentMethodDisplayText(Code, Name, ChargePerc)
        End Sub

        ''' <summary>
        ''' The checklist has no `DisplayMember` set, so it shows each entry through `ToString`.
        ''' That is why this returns the code, name and charge text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    ''' <summary>
    ''' Names given to the tables in the report `DataSet`. `BuildReportData` assigns them and
    ''' `BuildReportHtml` looks the tables up by them, so both must use the same constants.
    ''' </summary>
    Private Const DetailTableName As String = "pos_payment_sales_detail"
    Private Const SummaryTableName As String = "pos_payment_sales_summary"
    Private Const CompanyTableName As String = "company_master"
    Private Const PaymentMethodHelpText As String = "Select one or more payment methods. Charges use payment method setup."
    ''' <summary>
    ''' Shown as the tooltip of the payment-method label whether or not any methods were loaded.
    ''' </summary>
    Private Const PaymentMethodHelpTooltip As String = "Charge percentage is read from pos_bill_payment.charge_perc."
    Private Const PaymentMethodEmptyText As String = "No active payment methods found. Check Payment Method setup."
    ''' <summary>
    ''' Active payment methods from the last successful load, or Nothing after a clear or a failed
    ''' load. It is used only to caption the selection, by matching codes and comparing counts.
    ''' </summary>
    Private _paymentMethodsTable As DataTable

    ''' <summary>
    ''' Order matters: the date formats are set before the values, and the branch list must be
    ''' filled before the current branch can be selected in it.
    ''' </summary>
    Private Sub frm_pos_payment_method_report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConfigureDateFields()
        dtFromDate.Value = Now.Date
        dtToDate.Value = Now.Date

        ' After filling, `SelectBranchIfAvailable` picks the entry whose value matches
        ' `Branch_Code`, ignoring case. If none matches, the combo keeps whatever the fill left
        ' selected.
        load_branches(cmb_branch.ComboBoxControl, False)
        SelectBranchIfAvailable(Convert.ToString(Branch_Code))
        ' Every loaded method starts checked, so printing straight away covers all active methods.
        LoadPaymentMethods()

        ApplyVisualStyle()
        ProgressBar1.Visible = False
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both buttons are disabled by `SetPaymentMethodHint` when no methods were loaded.
    ''' </summary>
    Private Sub btnSelectAllPaymentMethods_Click(sender As Object, e As EventArgs) Handles btnSelectAllPaymentMethods.Click
        SetPaymentMethodChecks(True)
    End Sub

    Private Sub btnClearPaymentMethods_Click(sender As Object, e As EventArgs) Handles btnClearPaymentMethods.Click
        SetPaymentMethodChecks(False)
    End Sub

    ''' <summary>
    ''' The flow is: validate, lock the form, query, stop with a message if there are no detail
    ''' rows, build the HTML and show it modally. The `Finally` unlocks the form on every exit,
    ''' including the early return after a failed validation.
    ''' </summary>
    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            If Not ValidateFilters() Then
                Exit Sub
            End If

            ' `GetSelectedPaymentMethodCodes` runs again below. The `paymode` parameters must come
            ' from this same deduplicated list that `ValidateFilters` has already found non-empty.
            SetBusyState(True)

            Dim fromDateValue As Date = dtFromDate.Value.Date
            Dim toDateValue As Date = dtToDate.Value.Date
            Dim selectedPaymentCodes As List(Of String) = GetSelectedPaymentMethodCodes()

            ' When no open connection is obtained, `BuildReportData` returns a `DataSet` with no
            ' tables. The detail lookup below then yields Nothing, and the user sees the "no
            ' sales" message rather than an error.
            Dim reportData As DataSet = BuildReportData(fromDateValue, toDateValue, GetSelectedBranchCode(), selectedPaymentCodes)
            If reportData Is Nothing Then
                Throw New Exception("Unable to build the POS sales payment report.")
            End If

            Dim detailTable As DataTable = reportData.Tables(DetailTableName)
            If detailTable Is Nothing OrElse detailTable.Rows.Count = 0 Then
                Code.MsgBox("No POS sales found for the selected filters.",
                            MsgBoxStyle.Information,
                            "POS Sales Report",
                            vbExclamation,
                            MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' The branch caption is the combo's visible text, not the code used in the query.
            Dim html As String = BuildReportHtml(reportData,
                                                 fromDateValue,
                                                 toDateValue,
                                                 cmb_branch.Text,
                                                 BuildSelectedPaymentMethodsCaption(selectedPaymentCodes),
                                                 rd_a4.Checked)
            If String.IsNullOrWhiteSpace(html) Then
                Throw New Exception("Report HTML was not generated.")
            End If

            ' `Using` disposes the preview when the modal dialog closes. The HTML is built fresh
            ' on every print.
            Using preview As New frm_html_preview()
                preview.Text = "POS Sales by Payment Method"
                ' The A4 layout renders the page 1120px wide at 100%, and the narrower 900px
                ' layout opens at 125%.
                preview.InitialZoomPercent = If(rd_a4.Checked, 100, 125)
                preview.WebBrowser1.DocumentText = html
                preview.ShowDialog(Me)
            End Using

        Catch ex As Exception
            Code.MsgBox("POS sales report failed: " & ex.Message,
                        MsgBoxStyle.Critical,
                        "POS Sales Report",
                        vbExclamation,
                        MsgBoxStyle.OkOnly)
        Finally
            SetBusyState(False)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the checklist from active rows of `payment_method`, where a NULL `active` counts as
    ''' active, ordered by name then code. On a missing connection or an error the list stays empty
    ''' and the hint shows the empty-state text.
    ''' </summary>
    Private Sub LoadPaymentMethods()
        Try
            ' Clearing first means a failed reload leaves no stale entries and resets
            ' `_paymentMethodsTable` to Nothing.
            ClearPaymentMethodChecklist()

            Using connection As SqlClient.SqlConnection = GetConnection(60)
                If connection Is Nothing OrElse connection.State <> ConnectionState.Open Then
                    SetPaymentMethodHint(False)
                    Return
                End If

                ' `ISNULL(charge_perc, 0)` makes the display text and caption show 0% for methods
                ' that have no charge set.
                Dim sql As String = "SELECT Code," & vbLf &
                                    "        Name," & vbLf &
                                    "        ISNULL(charge_perc, 0) AS charge_perc" & vbLf &
                                    " FROM payment_method" & vbLf &
                                    " WHERE ISNULL(active, 1) = 1" & vbLf &
                                    " ORDER BY Name, Code;"

                Using command As New SqlClient.SqlCommand(sql, connection)
                    Using adapter As New SqlClient.SqlDataAdapter(command)
                        Dim paymentMethods As New DataTable("payment_method")
                        adapter.Fill(paymentMethods)
                        ' The `display_text` column is filled on the shared table, but the
                        ' checklist shows each entry's own `DisplayText`, built by the same
                        ' function from the same values.
                        If Not paymentMethods.Columns.Contains("display_text") Then
                            paymentMethods.Columns.Add("display_text", GetType(String))
                        End If
                        For Each row As DataRow In paymentMethods.Rows
                            row("display_text") = BuildPaymentMethodDisplayText(row)
                        Next

                        ' The table is kept only after a successful fill, and before the checklist
                        ' is populated from it.
                        _paymentMethodsTable = paymentMethods
                        ' `BeginUpdate` and `EndUpdate` stop the list from redrawing once per
                        ' added item. The `Finally` makes sure drawing resumes even if adding an
                        ' item throws.
                        clbPaymentMethods.BeginUpdate()
                        Try
                            For Each row As DataRow In paymentMethods.Rows
                                ' The second argument checks each item as it is added.
                                clbPaymentMethods.Items.Add(New PaymentMethodListItem(row), True)
                            Next
                        Finally
                            clbPaymentMethods.EndUpdate()
                        End Try
                        ' Buttons and label text follow whether at least one method was loaded.
                        SetPaymentMethodHint(clbPaymentMethods.Items.Count > 0)
                    End Using
                End Using
            End Using

        Catch ex As Exception
            SetPaymentMethodHint(False)
            Code.MsgBox("Load payment methods failed: " & ex.Message,
                        MsgBoxStyle.Critical,
                        "POS Sales Report",
                        vbExclamation,
                        MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The list is filled by adding items directly, so any data binding and display or value
    ''' members are removed first. `Items.Clear` on a bound list would not be allowed.
    ''' </summary>
    Private Sub ClearPaymentMethodChecklist()
        _paymentMethodsTable = Nothing
        clbPaymentMethods.BeginUpdate()
        Try
            clbPaymentMethods.DataSource = Nothing
            clbPaymentMethods.DisplayMember = String.Empty
            clbPaymentMethods.ValueMember = String.Empty
            clbPaymentMethods.Items.Clear()
        Finally
            clbPaymentMethods.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' The tooltip is set on every call. Only the label text and the enabled state of the buttons
    ''' depend on the flag.
    ''' </summary>
    Private Sub SetPaymentMethodHint(hasPaymentMethods As Boolean)
        lblPaymentMethods.Text = If(hasPaymentMethods, PaymentMethodHelpText, PaymentMethodEmptyText)
        ToolTip1.SetToolTip(lblPaymentMethods, PaymentMethodHelpTooltip)
        btnSelectAllPaymentMethods.Enabled = hasPaymentMethods
        btnClearPaymentMethods.Enabled = hasPaymentMethods
    End Sub

    ''' <summary>
    ''' Row overload: reads the three setup columns null-safely and delegates to the formatting
    ''' overload.
    ''' </summary>
    Private Shared Function BuildPaymentMethodDisplayText(row As DataRow) As String
        Dim code As String = GetStringValue(row("Code"))
        Dim name As String = GetStringValue(row("Name"))
        Dim chargePerc As Decimal = GetDecimalValue(row("charge_perc"))

        Return BuildPaymentMethodDisplayText(code, name, chargePerc)
    End Function

    ''' <summary>
    ''' For example, code "CRD", a blank name and charge 2.50 give "CRD - CRD (2.5%)". The "0.##"
    ''' format drops trailing zeros, and 0 gives "(0%)".
    ''' </summary>
    Private Shared Function BuildPaymentMethodDisplayText(code As String, name As String, chargePerc As Decimal) As String
        ' A blank name falls back to the code, so every entry still shows a readable label.
        If String.IsNullOrWhiteSpace(name) Then
            name = code
        End If

        Return code &
               " - " &
               name &
               " (" &
               chargePerc.ToString("0.##", CultureInfo.InvariantCulture) &
               "%)"
    End Function

    ''' <summary>
    ''' Goes through all items by index. Checking an already-checked item leaves it checked.
    ''' </summary>
    Private Sub SetPaymentMethodChecks(checkedValue As Boolean)
        For index As Integer = 0 To clbPaymentMethods.Items.Count - 1
            clbPaymentMethods.SetItemChecked(index, checkedValue)
        Next
    End Sub

    ''' <summary>
    ''' Runs the checks in order (branch, date order, at least one method) and stops at the first
    ''' failure with a message. Print goes ahead only on True, which guarantees the query's IN list
    ''' is never empty.
    ''' </summary>
    Private Function ValidateFilters() As Boolean
        Dim fromDateValue As Date = dtFromDate.Value.Date
        Dim toDateValue As Date = dtToDate.Value.Date

        ' A `SelectedValue` that is a `DataRowView` is turned into an empty code by
        ' `GetSelectedBranchCode`, so it also fails here.
        If cmb_branch.SelectedValue Is Nothing OrElse String.IsNullOrWhiteSpace(GetSelectedBranchCode()) Then
            Code.MsgBox("Please select a branch.",
                        MsgBoxStyle.Exclamation,
                        "POS Sales Report",
                        vbExclamation,
                        MsgBoxStyle.OkOnly)
            Return False
        End If

        If fromDateValue > toDateValue Then
            Code.MsgBox("From date cannot be greater than to date.",
                        MsgBoxStyle.Exclamation,
                        "POS Sales Report",
                        vbExclamation,
                        MsgBoxStyle.OkOnly)
            Return False
        End If

        ' Codes are deduplicated and blank codes dropped, so checked items with no usable code do
        ' not count.
        If GetSelectedPaymentMethodCodes().Count = 0 Then
            Code.MsgBox("Please select at least one payment method.",
                        MsgBoxStyle.Exclamation,
                        "POS Sales Report",
                        vbExclamation,
                        MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The date pickers use the application's global date format. If applying it throws, they fall
    ''' back to the short date format.
    ''' </summary>
    Private Sub ConfigureDateFields()
        Try
            dtFromDate.Format = DateTimePickerFormat.Custom
            dtToDate.Format = DateTimePickerFormat.Custom
            dtFromDate.DatePickerControl.CustomFormat = Code.GlobalDatedFromat
            dtToDate.DatePickerControl.CustomFormat = Code.GlobalDatedFromat
        Catch
            dtFromDate.Format = DateTimePickerFormat.Short
            dtToDate.Format = DateTimePickerFormat.Short
        End Try
    End Sub

    ''' <summary>
    ''' Matching is trimmed and ignores case, and the first matching item wins. An empty code or an
    ''' empty combo leaves the selection unchanged.
    ''' </summary>
    Private Sub SelectBranchIfAvailable(branchCode As String)
        If String.IsNullOrWhiteSpace(branchCode) OrElse
           cmb_branch.Items Is Nothing OrElse
           cmb_branch.Items.Count = 0 Then
            Return
        End If

        Dim selectedCode As String = branchCode.Trim()
        For Each item As Object In cmb_branch.Items
            Dim itemCode As String = GetComboItemValue(item)
            ' The item's own value is assigned back, so the combo gets the value with the casing
            ' it actually holds.
            If String.Equals(itemCode, selectedCode, StringComparison.OrdinalIgnoreCase) Then
                cmb_branch.SelectedValue = itemCode
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' For bound rows, the value comes from the combo's `ValueMember` column. A missing column, a
    ''' DBNull value or a non-row item falls back to the item's string form, trimmed.
    ''' </summary>
    Private Function GetComboItemValue(item As Object) As String
        If item Is Nothing Then
            Return String.Empty
        End If

        Dim rowView As DataRowView = TryCast(item, DataRowView)
        If rowView IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cmb_branch.ValueMember) Then
            If rowView.Row.Table.Columns.Contains(cmb_branch.ValueMember) AndAlso
               Not IsDBNull(rowView(cmb_branch.ValueMember)) Then
                Return Convert.ToString(rowView(cmb_branch.ValueMember)).Trim()
            End If
        End If

        Return Convert.ToString(item).Trim()
    End Function

    ''' <summary>
    ''' Returns the trimmed selected value, or an empty string when there is no selection or the
    ''' value is a row view and not a plain value.
    ''' </summary>
    Private Function GetSelectedBranchCode() As String
        If cmb_branch.SelectedValue Is Nothing OrElse TypeOf cmb_branch.SelectedValue Is DataRowView Then
            Return String.Empty
        End If

        Return Convert.ToString(cmb_branch.SelectedValue).Trim()
    End Function

    ''' <summary>
    ''' Gathers the checked codes in list order. It takes the code from checklist entries and also
    ''' from bound `DataRowView` items that have a `Code` column, so it works whether the list was
    ''' filled by items or by binding.
    ''' </summary>
    Private Function GetSelectedPaymentMethodCodes() As List(Of String)
        Dim result As New List(Of String)

        For Each selectedItem As Object In clbPaymentMethods.CheckedItems
            Dim itemByCode As PaymentMethodListItem = TryCast(selectedItem, PaymentMethodListItem)
            If itemByCode IsNot Nothing Then
                AddUniquePaymentCode(result, itemByCode.Code)
                Continue For
            End If

            ' Items that are neither an entry nor a row with a `Code` column are skipped.
            Dim rowView As DataRowView = TryCast(selectedItem, DataRowView)
            If rowView IsNot Nothing AndAlso rowView.Row.Table.Columns.Contains("Code") Then
                AddUniquePaymentCode(result, GetStringValue(rowView("Code")))
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Keeps `result` free of blanks and case-insensitive duplicates, so "crd" after "CRD" is
    ''' dropped. A Nothing list is ignored.
    ''' </summary>
    Private Shared Sub AddUniquePaymentCode(result As List(Of String), code As String)
        If result Is Nothing OrElse String.IsNullOrWhiteSpace(code) Then
            Return
        End If

        ' A linear scan is enough for the handful of codes a checklist holds.
        For Each existingCode As String In result
            If String.Equals(existingCode, code, StringComparison.OrdinalIgnoreCase) Then
                Return
            End If
        Next

        result.Add(code)
    End Sub

    ''' <summary>
    ''' Builds the "Payment Methods" caption for the report header. It gives "None" for no codes, a
    ''' fixed "all" caption when the count of codes equals the count of loaded methods, and
    ''' otherwise "code - name" pairs joined by ", ".
    ''' </summary>
    Private Function BuildSelectedPaymentMethodsCaption(selectedPaymentCodes As List(Of String)) As String
        If selectedPaymentCodes Is Nothing OrElse selectedPaymentCodes.Count = 0 Then
            Return "None"
        End If

        ' Only counts are compared. Because codes are deduplicated, a full selection of three
        ' loaded methods gives 3 = 3.
        If _paymentMethodsTable IsNot Nothing AndAlso selectedPaymentCodes.Count = _paymentMethodsTable.Rows.Count Then
            Return "All selected payment methods"
        End If

        Dim labels As New List(Of String)
        If _paymentMethodsTable IsNot Nothing Then
            For Each code As String In selectedPaymentCodes
                ' Single quotes are doubled so that a code containing "'" stays a valid literal in
                ' the `DataTable.Select` filter.
                Dim rows As DataRow() = _paymentMethodsTable.Select("Code = '" & code.Replace("'", "''") & "'")
                If rows IsNot Nothing AndAlso rows.Length > 0 Then
                    labels.Add(GetStringValue(rows(0)("Code")) & " - " & GetStringValue(rows(0)("Name")))
                Else
                    ' A code with no matching setup row is shown as it is.
                    labels.Add(code)
                End If
            Next
        Else
            labels.AddRange(selectedPaymentCodes)
        End If

        Return String.Join(", ", labels.ToArray())
    End Function

    ''' <summary>
    ''' Locks the filter and payment cards and both action buttons while the report builds, and
    ''' shows a marquee progress bar. Passing False undoes every change.
    ''' </summary>
    Private Sub SetBusyState(isBusy As Boolean)
        Me.UseWaitCursor = isBusy
        btnPrint.Enabled = Not isBusy
        btnCancel.Enabled = Not isBusy
        filterCard.Enabled = Not isBusy
        paymentCard.Enabled = Not isBusy
        ProgressBar1.Visible = isBusy
        ProgressBar1.Style = If(isBusy, ProgressBarStyle.Marquee, ProgressBarStyle.Blocks)
    End Sub

    ''' <summary>
    ''' Runs the detail query and the company query as one batch on one command, then names the
    ''' result tables and adds the summary table. If no open connection is obtained, the `DataSet`
    ''' is returned with no tables.
    ''' </summary>
    Private Function BuildReportData(fromDateValue As Date,
                                     toDateValue As Date,
                                     branchCode As String,
                                     selectedPaymentCodes As List(Of String)) As DataSet
        Dim result As New DataSet("pos_payment_sales_report")

        Using connection As SqlClient.SqlConnection = GetConnection(60)
            If connection Is Nothing OrElse connection.State <> ConnectionState.Open Then
                Return result
            End If

            ' The two SELECTs return two result sets, which `Fill` loads as tables in order:
            ' detail first, then company.
            Using command As New SqlClient.SqlCommand(GetReportSql(selectedPaymentCodes) & Environment.NewLine & GetCompanySql(), connection)
                command.CommandType = CommandType.Text
                ' A `CommandTimeout` of 0 makes ADO.NET wait for the batch without a time limit.
                command.CommandTimeout = 0
                ' Only the date parts are sent. The SQL widens the upper bound itself.
                command.Parameters.Add("@fromdate", SqlDbType.DateTime).Value = fromDateValue.Date
                command.Parameters.Add("@todate", SqlDbType.DateTime).Value = toDateValue.Date
                ' An empty `@branch_code` makes the SQL skip the branch filter, but
                ' `ValidateFilters` normally ensures a code is present.
                command.Parameters.Add("@branch_code", SqlDbType.NVarChar, 50).Value = If(String.IsNullOrWhiteSpace(branchCode), String.Empty, branchCode.Trim())

                ' Adds `@paymode0` to `@paymode(n-1)` in the same order `GetReportSql` lists them.
                ' Both loops must stay in step, or the IN list would name parameters that do not
                ' exist.
                For index As Integer = 0 To selectedPaymentCodes.Count - 1
                    command.Parameters.Add("@paymode" & index.ToString(CultureInfo.InvariantCulture),
                                           SqlDbType.NVarChar,
                                           50).Value = selectedPaymentCodes(index)
                Next

                Using adapter As New SqlClient.SqlDataAdapter(command)
                    adapter.Fill(result)
                End Using
            End Using
        End Using

        ' The result is renamed by position and any missing table is added empty. Lookups by name
        ' in `BuildReportHtml` then always find a table after a successful query.
        If result.Tables.Count > 0 Then
            result.Tables(0).TableName = DetailTableName
        Else
            result.Tables.Add(New DataTable(DetailTableName))
        End If

        If result.Tables.Count > 1 Then
            result.Tables(1).TableName = CompanyTableName
        Else
            result.Tables.Add(New DataTable(CompanyTableName))
        End If

        ' The summary comes from the detail rows already fetched, not from a third query.
        result.Tables.Add(BuildPaymentSummaryTable(result.Tables(DetailTableName)))
        Return result
    End Function

    ''' <summary>
    ''' Builds a parameterised query that returns one row per bill, payment method and charge rate.
    ''' Each row carries payment and charge amounts computed in SQL. Only parameter names are
    ''' spliced into the text; all user values go in as parameters.
    ''' </summary>
    Private Function GetReportSql(selectedPaymentCodes As List(Of String)) As String
        Dim parameterList As New StringBuilder()
        ' With two codes this gives "@paymode0, @paymode1". An empty list would give "IN ()",
        ' which the validation prevents.
        For index As Integer = 0 To selectedPaymentCodes.Count - 1
            If index > 0 Then
                parameterList.Append(", ")
            End If

            parameterList.Append("@paymode")
            parameterList.Append(index.ToString(CultureInfo.InvariantCulture))
        Next

        Dim sql As New StringBuilder()
        sql.AppendLine("SELECT")
        sql.AppendLine("    d.order_no,")
        sql.AppendLine("    d.order_date,")
        sql.AppendLine("    d.customer_name,")
        sql.AppendLine("    d.order_time,")
        sql.AppendLine("    d.order_total,")
        sql.AppendLine("    d.payment_code,")
        sql.AppendLine("    d.payment_name,")
        sql.AppendLine("    d.charge_perc,")
        sql.AppendLine("    d.payment_amount,")
        ' For example, payment 100.000 at charge 2.5% and VAT 5% gives a charge of 2.500, VAT of
        ' 0.125 and net due of 97.375, each cast to decimal(18,3).
        sql.AppendLine("    CAST((d.payment_amount * d.charge_perc) / 100.0 AS decimal(18,3)) AS charge_amount,")
        sql.AppendLine("    CAST(((d.payment_amount * d.charge_perc) / 100.0) * d.vat_perc / 100.0 AS decimal(18,3)) AS charge_vat_amount,")
        ' Net due is the payment less the charge and less the VAT on that charge, recomputed in
        ' full rather than taken from the two columns above.
        sql.AppendLine("    CAST(d.payment_amount - ((d.payment_amount * d.charge_perc) / 100.0) - (((d.payment_amount * d.charge_perc) / 100.0) * d.vat_perc / 100.0) AS decimal(18,3)) AS net_due_amount,")
        sql.AppendLine("    d.order_status,")
        sql.AppendLine("    d.cashier_name,")
        sql.AppendLine("    d.vat_perc")
        sql.AppendLine("FROM (")
        sql.AppendLine("    SELECT")
        sql.AppendLine("        CONVERT(varchar(50), bm.Bill_no) AS order_no,")
        sql.AppendLine("        bm.sales_date AS order_date,")
        sql.AppendLine("        CONVERT(nvarchar(250), ISNULL(cm.Name, N'')) AS customer_name,")
        sql.AppendLine("        ISNULL(bm.Bill_Time, N'') AS order_time,")
        ' Bill types CN and SR are forced negative with -ABS, so returns reduce totals whatever
        ' sign is stored. A stored 50 or -50 both become -50.
        sql.AppendLine("        CAST(CASE WHEN ISNULL(bm.billType, N'') IN (N'CN', N'SR')")
        sql.AppendLine("             THEN -ABS(ISNULL(bm.Net_Amt, 0)) ELSE ISNULL(bm.Net_Amt, 0) END AS decimal(18,3)) AS order_total,")
        sql.AppendLine("        ISNULL(p.PAYMODE, N'') AS payment_code,")
        sql.AppendLine("        CONVERT(nvarchar(250), ISNULL(pm.Name, N'')) AS payment_name,")
        sql.AppendLine("        CAST(ISNULL(p.charge_perc, 0) AS decimal(18,3)) AS charge_perc,")
        ' Several payment lines of the same bill, method and rate are summed into one
        ' `payment_amount`. Return bills are negated line by line before the sum.
        sql.AppendLine("        CAST(SUM(CASE WHEN ISNULL(bm.billType, N'') IN (N'CN', N'SR')")
        sql.AppendLine("             THEN -ABS(ISNULL(p.PAYMENTGIVEN, 0)) ELSE ISNULL(p.PAYMENTGIVEN, 0) END) AS decimal(18,3)) AS payment_amount,")
        sql.AppendLine("        CAST(ISNULL(bm.vat_perc, 0) AS decimal(18,3)) AS vat_perc,")
        ' Rows of type CN or SR read "Sales Return". The rest kept by the status filter below read
        ' "Posted".
        sql.AppendLine("        CASE WHEN ISNULL(bm.billType, N'') IN (N'CN', N'SR') THEN N'Sales Return'")
        sql.AppendLine("             WHEN ISNULL(bm.status, N'P') = N'P' THEN N'Posted'")
        sql.AppendLine("             ELSE ISNULL(bm.status, N'P') END AS order_status,")
        sql.AppendLine("        CONVERT(nvarchar(250), ISNULL(um.User_Name, N'')) AS cashier_name,")
        ' The earliest payment timestamp of each group is used only to order bills within a day.
        ' It is not shown in the report.
        sql.AppendLine("        MIN(p.stampdatetime) AS sort_time")
        sql.AppendLine("    FROM pos_bill_payment p")
        sql.AppendLine("    INNER JOIN Bill_Mast bm")
        ' Bills are matched on bill number and branch, with NULL branches treated as empty on both
        ' sides, so the same bill number in another branch is not joined.
        sql.AppendLine("        ON bm.Bill_no = p.BILL_NO")
        sql.AppendLine("       AND ISNULL(bm.branch_code, N'') = ISNULL(p.branch_code, N'')")
        sql.AppendLine("    INNER JOIN payment_method pm")
        sql.AppendLine("        ON pm.Code = p.PAYMODE")
        sql.AppendLine("    LEFT JOIN cust_master cm")
        sql.AppendLine("        ON cm.CODE = bm.Cust_Id")
        sql.AppendLine("    LEFT JOIN UserMast um")
        sql.AppendLine("        ON um.User_Id = bm.user_id")
        ' Only payment lines of type "O" are read, and several non-sale pay types listed below are
        ' excluded.
        sql.AppendLine("    WHERE p.PAYMODETYPE = N'O'")
        sql.AppendLine("      AND p.sales_date >= @fromdate")
        ' The upper bound is the day after `@todate`, exclusive, so rows with any time on the last
        ' day are included. For 1 to 3 March, rows before 4 March 00:00 qualify.
        sql.AppendLine("      AND p.sales_date < DATEADD(day, 1, @todate)")
        sql.AppendLine("      AND (@branch_code = N'' OR ISNULL(p.branch_code, N'') = @branch_code)")
        sql.AppendLine("      AND ISNULL(p.PAYTYPE, N'') NOT IN (N'Cash In', N'Cash Out', N'PGRN', N'Collect Credit Customer', N'cust_points')")
        sql.AppendLine("      AND ISNULL(bm.Cancled, N'N') <> N'Y'")
        sql.AppendLine("      AND ISNULL(bm.status, N'P') = N'P'")
        ' The date filter uses the payment line's `sales_date`, while the reported order date is
        ' the bill's own `sales_date`.
        sql.AppendLine("      AND p.PAYMODE IN (" & parameterList.ToString() & ")")
        ' Grouping on the raw `Net_Amt` and `billType` lets the CASE expressions above use them
        ' without aggregates.
        sql.AppendLine("    GROUP BY")
        sql.AppendLine("        bm.Bill_no,")
        sql.AppendLine("        bm.sales_date,")
        sql.AppendLine("        CONVERT(nvarchar(250), ISNULL(cm.Name, N'')),")
        sql.AppendLine("        ISNULL(bm.Bill_Time, N''),")
        sql.AppendLine("        ISNULL(bm.Net_Amt, 0),")
        sql.AppendLine("        ISNULL(p.PAYMODE, N''),")
        sql.AppendLine("        CONVERT(nvarchar(250), ISNULL(pm.Name, N'')),")
        sql.AppendLine("        ISNULL(p.charge_perc, 0),")
        sql.AppendLine("        ISNULL(bm.vat_perc, 0),")
        sql.AppendLine("        ISNULL(bm.billType, N''),")
        sql.AppendLine("        ISNULL(bm.status, N'P'),")
        sql.AppendLine("        CONVERT(nvarchar(250), ISNULL(um.User_Name, N''))")
        sql.AppendLine(") d")
        ' Orders by date, then first payment time, bill number and payment name, so a split bill's
        ' methods appear next to each other.
        sql.AppendLine("ORDER BY d.order_date, d.sort_time, d.order_no, d.payment_name;")

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Returns the first company row. Its NAME feeds the report heading through `GetCompanyName`.
    ''' </summary>
    Private Shared Function GetCompanySql() As String
        Return "SELECT TOP (1) CODE, NAME, ARNAME, TEL, TEL2, MOBILE, FAX, BOBOX, CITY, TRN, Format FROM COMPANY_MASTER;"
    End Function

    ''' <summary>
    ''' Gives one row per payment code in order of first appearance. Codes are compared ignoring
    ''' case, and the name and charge rate are taken from the first detail row of each code. A
    ''' Nothing detail table yields an empty summary that still has all its columns.
    ''' </summary>
    Private Function BuildPaymentSummaryTable(detailTable As DataTable) As DataTable
        Dim summaryTable As New DataTable(SummaryTableName)
        summaryTable.Columns.Add("payment_code", GetType(String))
        summaryTable.Columns.Add("payment_name", GetType(String))
        summaryTable.Columns.Add("charge_perc", GetType(Decimal))
        summaryTable.Columns.Add("bill_count", GetType(Integer))
        summaryTable.Columns.Add("payment_amount", GetType(Decimal))
        summaryTable.Columns.Add("charge_amount", GetType(Decimal))
        summaryTable.Columns.Add("charge_vat_amount", GetType(Decimal))
        summaryTable.Columns.Add("net_due_amount", GetType(Decimal))

        If detailTable Is Nothing Then
            Return summaryTable
        End If

        ' Case-insensitive keys, so "crd" and "CRD" rows add up in one summary row.
        Dim rowsByCode As New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataRow In detailTable.Rows
            Dim paymentCode As String = GetStringValue(row("payment_code"))
            Dim key As String = paymentCode
            Dim summaryRow As DataRow = Nothing

            If rowsByCode.ContainsKey(key) Then
                summaryRow = rowsByCode(key)
            Else
                summaryRow = summaryTable.NewRow()
                summaryRow("payment_code") = paymentCode
                summaryRow("payment_name") = GetStringValue(row("payment_name"))
                summaryRow("charge_perc") = GetDecimalValue(row("charge_perc"))
                summaryRow("bill_count") = 0
                summaryRow("payment_amount") = 0D
                summaryRow("charge_amount") = 0D
                summaryRow("charge_vat_amount") = 0D
                summaryRow("net_due_amount") = 0D
                summaryTable.Rows.Add(summaryRow)
                rowsByCode.Add(key, summaryRow)
            End If

            ' `bill_count` counts detail rows for the code. The SQL returns one row per bill,
            ' method and charge rate.
            summaryRow("bill_count") = CInt(summaryRow("bill_count")) + 1
            summaryRow("payment_amount") = CDec(summaryRow("payment_amount")) + GetDecimalValue(row("payment_amount"))
            summaryRow("charge_amount") = CDec(summaryRow("charge_amount")) + GetDecimalValue(row("charge_amount"))
            summaryRow("charge_vat_amount") = CDec(summaryRow("charge_vat_amount")) + GetDecimalValue(row("charge_vat_amount"))
            summaryRow("net_due_amount") = CDec(summaryRow("net_due_amount")) + GetDecimalValue(row("net_due_amount"))
        Next

        Return summaryTable
    End Function

    ''' <summary>
    ''' Produces a self-contained HTML page in this order: header, filter captions, four total
    ''' cards, detail table, summary table and a note. Every data value goes through `HtmlEncode`,
    ''' and labels come from `GetText` in the same language the page direction follows.
    ''' </summary>
    Private Function BuildReportHtml(reportData As DataSet,
                                     fromDateValue As Date,
                                     toDateValue As Date,
                                     branchName As String,
                                     paymentMethodsCaption As String,
                                     useA4Layout As Boolean) As String
        Dim detailTable As DataTable = reportData.Tables(DetailTableName)
        Dim summaryTable As DataTable = reportData.Tables(SummaryTableName)
        Dim companyTable As DataTable = reportData.Tables(CompanyTableName)
        Dim companyName As String = GetCompanyName(companyTable)
        ' Any language id other than 1 switches the page to right-to-left and `GetText` to the
        ' Arabic labels. Both checks use the same condition.
        Dim useRightToLeft As Boolean = (Code.default_language_master_id <> 1)

        Dim html As New StringBuilder()
        html.AppendLine("<!DOCTYPE html>")
        html.AppendLine("<html>")
        html.AppendLine("<head>")
        html.AppendLine("<meta http-equiv=""X-UA-Compatible"" content=""IE=edge"" />")
        html.AppendLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />")
        html.AppendLine("<title>POS Sales Payment Method Report</title>")
        html.AppendLine("<style>")
        html.AppendLine("@page { size: A4 landscape; margin: 10mm; }")
        html.AppendLine("body{margin:0;background:#eef2f7;color:#1f2937;font-family:Tahoma,Arial,sans-serif;font-size:12px;}")
        ' Page width follows the layout choice, while the print `@page` rule stays A4 landscape in
        ' both cases.
        html.AppendLine(".page{width:" & If(useA4Layout, "1120px", "900px") & ";margin:18px auto;background:#fff;border:1px solid #cbd5e1;padding:22px 24px;box-sizing:border-box;}")
        html.AppendLine(".rtl{direction:rtl;text-align:right;}")
        html.AppendLine(".header{text-align:center;border-bottom:2px solid #0f172a;padding-bottom:12px;margin-bottom:14px;}")
        html.AppendLine(".company{font-size:15px;font-weight:bold;margin-bottom:4px;}")
        html.AppendLine(".title{font-size:22px;font-weight:bold;margin-bottom:4px;}")
        html.AppendLine(".subtitle{color:#475569;font-size:12px;}")
        html.AppendLine(".meta{display:table;width:100%;border-collapse:collapse;margin:14px 0;}")
        html.AppendLine(".meta div{display:table-cell;border:1px solid #cbd5e1;padding:8px 10px;vertical-align:top;}")
        html.AppendLine(".meta b{display:block;color:#64748b;font-size:11px;margin-bottom:3px;}")
        html.AppendLine(".cards{display:table;width:100%;border-collapse:separate;border-spacing:8px;margin-bottom:12px;}")
        html.AppendLine(".card{display:table-cell;border:1px solid #cbd5e1;background:#f8fafc;padding:10px 12px;}")
        html.AppendLine(".card span{display:block;color:#64748b;font-size:11px;margin-bottom:4px;}")
        html.AppendLine(".card strong{font-size:16px;}")
        html.AppendLine("table{width:100%;border-collapse:collapse;table-layout:fixed;}")
        html.AppendLine("th{background:#e2e8f0;color:#111827;border:1px solid #94a3b8;padding:7px 6px;font-weight:bold;text-align:center;}")
        html.AppendLine("td{border:1px solid #cbd5e1;padding:6px 6px;vertical-align:top;word-wrap:break-word;}")
        html.AppendLine("tbody tr:nth-child(even) td{background:#f8fafc;}")
        html.AppendLine(".num{text-align:right;font-variant-numeric:tabular-nums;}")
        html.AppendLine(".center{text-align:center;}")
        html.AppendLine(".section-title{font-size:15px;font-weight:bold;margin:16px 0 7px 0;}")
        html.AppendLine(".total td{background:#e2e8f0!important;font-weight:bold;}")
        html.AppendLine(".note{color:#64748b;margin-top:10px;font-size:11px;}")
        html.AppendLine("</style>")
        html.AppendLine("</head>")
        html.AppendLine("<body>")
        html.AppendLine("<div class=""page" & If(useRightToLeft, " rtl", String.Empty) & """>")
        html.AppendLine("<div class=""header"">")
        html.AppendLine("<div class=""company"">" & HtmlEncode(companyName) & "</div>")
        html.AppendLine("<div class=""title"">" & HtmlEncode(GetText("POS Sales by Payment Method", "تقرير مبيعات نقاط البيع حسب طريقة الدفع")) & "</div>")
        html.AppendLine("<div class=""subtitle"">" & HtmlEncode(GetText("Detailed financial settlement report", "تقرير تسوية مالية تفصيلي")) & "</div>")
        html.AppendLine("</div>")

        html.AppendLine("<div class=""meta"">")
        AppendMetaCell(html, GetText("Branch", "الفرع"), branchName)
        AppendMetaCell(html, GetText("Date Range", "الفترة"), FormatDate(fromDateValue) & " - " & FormatDate(toDateValue))
        AppendMetaCell(html, GetText("Payment Methods", "طرق الدفع"), paymentMethodsCaption)
        html.AppendLine("</div>")

        html.AppendLine("<div class=""cards"">")
        ' Card totals sum every detail row. A bill split over two selected methods adds each
        ' method's payment once.
        AppendMetricCard(html, GetText("Selected Payment Amount", "إجمالي المدفوعات المحددة"), ComputeTotal(detailTable, "payment_amount"))
        AppendMetricCard(html, GetText("Payment Charges", "عمولة الدفع"), ComputeTotal(detailTable, "charge_amount"))
        AppendMetricCard(html, GetText("VAT On Charges", "ضريبة العمولة"), ComputeTotal(detailTable, "charge_vat_amount"))
        AppendMetricCard(html, GetText("Net Amount Due", "صافي المبلغ المستحق"), ComputeTotal(detailTable, "net_due_amount"))
        html.AppendLine("</div>")

        ' Both tables use the same total helpers, so the summary's amount totals equal the
        ' detail's totals.
        AppendDetailTable(html, detailTable)
        AppendSummaryTable(html, summaryTable)

        html.AppendLine("<div class=""note"">" & HtmlEncode(GetText("Totals are based on the selected payment-method settlement amount. Split-payment bills may appear once per selected method.", "الإجماليات مبنية على مبلغ التسوية لطرق الدفع المحددة. الفواتير ذات الدفع المتعدد قد تظهر مرة لكل طريقة دفع محددة.")) & "</div>")
        html.AppendLine("</div>")
        html.AppendLine("</body>")
        html.AppendLine("</html>")

        Return html.ToString()
    End Function

    ''' <summary>
    ''' Writes twelve columns whose `colgroup` widths add up to 100%. The header cells, the cells of
    ''' each row and the total row must stay twelve and in the same order.
    ''' </summary>
    Private Sub AppendDetailTable(html As StringBuilder, detailTable As DataTable)
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(GetText("Sales Details", "تفاصيل المبيعات")) & "</div>")
        html.AppendLine("<table>")
        html.AppendLine("<colgroup>")
        html.AppendLine("<col style=""width:10%""><col style=""width:8%""><col style=""width:13%""><col style=""width:6%""><col style=""width:10%""><col style=""width:9%""><col style=""width:8%""><col style=""width:8%""><col style=""width:7%""><col style=""width:7%""><col style=""width:8%""><col style=""width:6%"">")
        html.AppendLine("</colgroup>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, GetText("Order Number", "رقم الطلب"))
        AppendHeaderCell(html, GetText("Order Date", "تاريخ الطلب"))
        AppendHeaderCell(html, GetText("Customer", "العميل"))
        AppendHeaderCell(html, GetText("Time", "الوقت"))
        AppendHeaderCell(html, GetText("Payment", "الدفع"))
        AppendHeaderCell(html, GetText("Order Total", "إجمالي الطلب"))
        AppendHeaderCell(html, GetText("Paid Amount", "مبلغ الدفع"))
        AppendHeaderCell(html, GetText("Charge %", "نسبة العمولة"))
        AppendHeaderCell(html, GetText("Charge", "العمولة"))
        AppendHeaderCell(html, GetText("VAT Charge", "ضريبة العمولة"))
        AppendHeaderCell(html, GetText("Net Due", "الصافي المستحق"))
        AppendHeaderCell(html, GetText("Status", "الحالة"))
        html.AppendLine("</tr></thead>")
        html.AppendLine("<tbody>")

        ' Amounts are formatted with the currency format. The charge rate uses "0.##" with a
        ' percent sign, so 2.50 shows as "2.5%".
        For Each row As DataRow In detailTable.Rows
            html.AppendLine("<tr>")
            AppendTextCell(html, GetStringValue(row("order_no")))
            AppendTextCell(html, FormatDate(GetDateValue(row("order_date"))))
            AppendTextCell(html, GetStringValue(row("customer_name")))
            AppendTextCell(html, GetStringValue(row("order_time")), "center")
            AppendTextCell(html, GetStringValue(row("payment_code")) & " - " & GetStringValue(row("payment_name")))
            AppendNumCell(html, GetDecimalValue(row("order_total")))
            AppendNumCell(html, GetDecimalValue(row("payment_amount")))
            AppendTextCell(html, GetDecimalValue(row("charge_perc")).ToString("0.##", CultureInfo.InvariantCulture) & "%", "num")
            AppendNumCell(html, GetDecimalValue(row("charge_amount")))
            AppendNumCell(html, GetDecimalValue(row("charge_vat_amount")))
            AppendNumCell(html, GetDecimalValue(row("net_due_amount")))
            AppendTextCell(html, GetStringValue(row("order_status")), "center")
            html.AppendLine("</tr>")
        Next

        html.AppendLine("<tr class=""total"">")
        AppendTextCell(html, GetText("Total", "الإجمالي"))
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        ' Order Total is summed once per order number, because a split-payment bill repeats its
        ' full total on each method row. The payment columns are summed over all rows.
        AppendNumCell(html, ComputeDistinctOrderTotal(detailTable))
        AppendNumCell(html, ComputeTotal(detailTable, "payment_amount"))
        AppendTextCell(html, String.Empty)
        AppendNumCell(html, ComputeTotal(detailTable, "charge_amount"))
        AppendNumCell(html, ComputeTotal(detailTable, "charge_vat_amount"))
        AppendNumCell(html, ComputeTotal(detailTable, "net_due_amount"))
        AppendTextCell(html, String.Empty)
        html.AppendLine("</tr>")
        html.AppendLine("</tbody>")
        html.AppendLine("</table>")
    End Sub

    ''' <summary>
    ''' Writes one row per summary entry and a total row. Bill counts total as an integer, and
    ''' amounts use the same formatting as the detail table.
    ''' </summary>
    Private Sub AppendSummaryTable(html As StringBuilder, summaryTable As DataTable)
        html.AppendLine("<div class=""section-title"">" & HtmlEncode(GetText("Payment Summary", "ملخص طرق الدفع")) & "</div>")
        html.AppendLine("<table>")
        html.AppendLine("<thead><tr>")
        AppendHeaderCell(html, GetText("Code", "الكود"))
        AppendHeaderCell(html, GetText("Payment Method", "طريقة الدفع"))
        AppendHeaderCell(html, GetText("Charge %", "نسبة العمولة"))
        AppendHeaderCell(html, GetText("Bills", "الفواتير"))
        AppendHeaderCell(html, GetText("Paid Amount", "مبلغ الدفع"))
        AppendHeaderCell(html, GetText("Charge", "العمولة"))
        AppendHeaderCell(html, GetText("VAT Charge", "ضريبة العمولة"))
        AppendHeaderCell(html, GetText("Net Due", "الصافي المستحق"))
        html.AppendLine("</tr></thead>")
        html.AppendLine("<tbody>")

        For Each row As DataRow In summaryTable.Rows
            html.AppendLine("<tr>")
            AppendTextCell(html, GetStringValue(row("payment_code")), "center")
            AppendTextCell(html, GetStringValue(row("payment_name")))
            AppendTextCell(html, GetDecimalValue(row("charge_perc")).ToString("0.##", CultureInfo.InvariantCulture) & "%", "num")
            AppendTextCell(html, Convert.ToString(row("bill_count")), "num")
            AppendNumCell(html, GetDecimalValue(row("payment_amount")))
            AppendNumCell(html, GetDecimalValue(row("charge_amount")))
            AppendNumCell(html, GetDecimalValue(row("charge_vat_amount")))
            AppendNumCell(html, GetDecimalValue(row("net_due_amount")))
            html.AppendLine("</tr>")
        Next

        html.AppendLine("<tr class=""total"">")
        AppendTextCell(html, GetText("Total", "الإجمالي"))
        AppendTextCell(html, String.Empty)
        AppendTextCell(html, String.Empty)
        ' `ComputeTotal` returns a Decimal, so the summed counts are converted back to an integer
        ' for display.
        AppendTextCell(html, CInt(ComputeTotal(summaryTable, "bill_count")).ToString(CultureInfo.InvariantCulture), "num")
        AppendNumCell(html, ComputeTotal(summaryTable, "payment_amount"))
        AppendNumCell(html, ComputeTotal(summaryTable, "charge_amount"))
        AppendNumCell(html, ComputeTotal(summaryTable, "charge_vat_amount"))
        AppendNumCell(html, ComputeTotal(summaryTable, "net_due_amount"))
        html.AppendLine("</tr>")
        html.AppendLine("</tbody>")
        html.AppendLine("</table>")
    End Sub

    Private Sub AppendMetaCell(html As StringBuilder, labelText As String, valueText As String)
        html.AppendLine("<div><b>" & HtmlEncode(labelText) & "</b>" & HtmlEncode(valueText) & "</div>")
    End Sub

    Private Sub AppendMetricCard(html As StringBuilder, labelText As String, value As Decimal)
        html.AppendLine("<div class=""card""><span>" & HtmlEncode(labelText) & "</span><strong>" & HtmlEncode(FormatAmount(value)) & "</strong></div>")
    End Sub

    Private Sub AppendHeaderCell(html As StringBuilder, value As String)
        html.AppendLine("<th>" & HtmlEncode(value) & "</th>")
    End Sub

    ''' <summary>
    ''' A blank `cssClass` writes no class attribute. The class name itself is not encoded, so only
    ''' fixed names such as "num" and "center" are passed.
    ''' </summary>
    Private Sub AppendTextCell(html As StringBuilder, value As String, Optional cssClass As String = "")
        Dim classText As String = If(String.IsNullOrWhiteSpace(cssClass), String.Empty, " class=""" & cssClass & """")
        html.AppendLine("<td" & classText & ">" & HtmlEncode(value) & "</td>")
    End Sub

    Private Sub AppendNumCell(html As StringBuilder, value As Decimal)
        html.AppendLine("<td class=""num"">" & HtmlEncode(FormatAmount(value)) & "</td>")
    End Sub

    ''' <summary>
    ''' Nothing becomes an empty string before `WebUtility.HtmlEncode`, so callers may pass
    ''' null-derived text.
    ''' </summary>
    Private Shared Function HtmlEncode(value As String) As String
        Return WebUtility.HtmlEncode(If(value Is Nothing, String.Empty, value))
    End Function

    ''' <summary>
    ''' Returns the Arabic text for any language id other than 1, and the English text otherwise.
    ''' </summary>
    Private Function GetText(englishText As String, arabicText As String) As String
        Return If(default_language_master_id <> 1, arabicText, englishText)
    End Function

    ''' <summary>
    ''' Uses the trimmed NAME of the first company row. A missing table, row or column, or a blank
    ''' name, falls back to a fixed default name.
    ''' </summary>
    Private Shared Function GetCompanyName(companyTable As DataTable) As String
        If companyTable IsNot Nothing AndAlso companyTable.Rows.Count > 0 Then
            Dim row As DataRow = companyTable.Rows(0)
            If row.Table.Columns.Contains("NAME") Then
                Dim name As String = GetStringValue(row("NAME"))
                If Not String.IsNullOrWhiteSpace(name) Then
                    Return name
                End If
            End If
        End If

        Return "Max Retail"
    End Function

    ''' <summary>
    ''' Uses the global date format through VB `Format`. If that throws, it falls back to dd/MM/yyyy
    ''' with the invariant culture.
    ''' </summary>
    Private Function FormatDate(value As Date) As String
        Dim result As String
        Try
            result = Format(value, Code.GlobalDatedFromat)
        Catch
            result = value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Uses the global currency format. If that throws, it falls back to "N3" invariant, so 1234.5
    ''' shows as "1,234.500".
    ''' </summary>
    Private Function FormatAmount(value As Decimal) As String
        Dim result As String
        Try
            result = Format(value, Code.Currency_Format)
        Catch
            result = value.ToString("N3", CultureInfo.InvariantCulture)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Sums a column null-safely, so DBNull adds 0. A Nothing table or missing column gives 0
    ''' rather than an error.
    ''' </summary>
    Private Shared Function ComputeTotal(table As DataTable, columnName As String) As Decimal
        If table Is Nothing OrElse Not table.Columns.Contains(columnName) Then
            Return 0D
        End If

        Dim total As Decimal = 0D
        For Each row As DataRow In table.Rows
            total += GetDecimalValue(row(columnName))
        Next
        Return total
    End Function

    ''' <summary>
    ''' Adds `order_total` only from the first row of each order number, ignoring case. Blank order
    ''' numbers are skipped. For example, bill 101 paid 60 by one method and 40 by another gives two
    ''' rows with total 100, counted once as 100.
    ''' </summary>
    Private Shared Function ComputeDistinctOrderTotal(table As DataTable) As Decimal
        If table Is Nothing OrElse Not table.Columns.Contains("order_no") OrElse Not table.Columns.Contains("order_total") Then
            Return 0D
        End If

        Dim rowsByOrder As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Dim total As Decimal = 0D
        For Each row As DataRow In table.Rows
            Dim orderNumber As String = GetStringValue(row("order_no"))
            If String.IsNullOrWhiteSpace(orderNumber) OrElse rowsByOrder.ContainsKey(orderNumber) Then
                Continue For
            End If

            rowsByOrder.Add(orderNumber, True)
            total += GetDecimalValue(row("order_total"))
        Next

        Return total
    End Function

    ''' <summary>
    ''' Nothing and DBNull become an empty string, and other values are trimmed, so comparisons and
    ''' keys ignore padding from the database.
    ''' </summary>
    Private Shared Function GetStringValue(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Parses the value's string form with the invariant culture first and then the current
    ''' culture. `NumberStyles.Any` accepts separators, signs and currency symbols. Unparsable text
    ''' gives 0.
    ''' </summary>
    Private Shared Function GetDecimalValue(value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0D

        Dim result As Decimal
        If Decimal.TryParse(Convert.ToString(value), NumberStyles.Any, CultureInfo.InvariantCulture, result) Then
            Return result
        End If

        If Decimal.TryParse(Convert.ToString(value), NumberStyles.Any, CultureInfo.CurrentCulture, result) Then
            Return result
        End If

        Return 0D
    End Function

    ''' <summary>
    ''' Parses with the current culture. Null or unparsable values give `Date.MinValue`, which
    ''' `FormatDate` then prints as that date.
    ''' </summary>
    Private Shared Function GetDateValue(value As Object) As Date
        If value Is Nothing OrElse value Is DBNull.Value Then Return Date.MinValue

        Dim result As Date
        If Date.TryParse(Convert.ToString(value), result) Then
            Return result
        End If

        Return Date.MinValue
    End Function

    ''' <summary>
    ''' Colours are applied in code after load. The three action buttons get the accent fill, while
    ''' Cancel keeps a white outlined look to set it apart.
    ''' </summary>
    Private Sub ApplyVisualStyle()
        Dim pageBackColor As Color = Color.FromArgb(245, 247, 251)
        Dim surfaceColor As Color = Color.White
        Dim textColor As Color = Color.FromArgb(31, 41, 55)
        Dim borderColor As Color = Color.FromArgb(148, 163, 184)
        Dim accentColor As Color = Color.FromArgb(29, 78, 216)

        Me.BackColor = pageBackColor
        rootLayout.BackColor = pageBackColor
        actionBar.BackColor = Color.Transparent
        paymentActionBar.BackColor = Color.Transparent
        filterCard.CardBackColor = surfaceColor
        filterCard.BodyBackColor = surfaceColor
        paymentCard.CardBackColor = surfaceColor
        paymentCard.BodyBackColor = surfaceColor
        filterLayout.BackColor = surfaceColor
        paymentLayout.BackColor = surfaceColor
        paymentHeaderPanel.BackColor = surfaceColor
        Me.Font = New Font("Tahoma", 9.0!, FontStyle.Regular)

        For Each button As Button In {btnPrint, btnSelectAllPaymentMethods, btnClearPaymentMethods}
            button.FlatStyle = FlatStyle.Flat
            button.BackColor = accentColor
            button.ForeColor = Color.White
            button.FlatAppearance.BorderSize = 0
            button.Cursor = Cursors.Hand
        Next

        btnCancel.FlatStyle = FlatStyle.Flat
        btnCancel.BackColor = Color.White
        btnCancel.ForeColor = textColor
        btnCancel.FlatAppearance.BorderColor = borderColor
        btnCancel.FlatAppearance.BorderSize = 1
        btnCancel.Cursor = Cursors.Hand

        clbPaymentMethods.BorderStyle = BorderStyle.FixedSingle
        clbPaymentMethods.BackColor = Color.White
        clbPaymentMethods.ForeColor = textColor
    End Sub
End Class
