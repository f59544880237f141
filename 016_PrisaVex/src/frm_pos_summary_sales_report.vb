' Builds a POS sales summary for a chosen branch, date range, paper size and set of report
' sections, and shows it as HTML in a preview dialog. On load both dates are set to today and the
' branches are filled. The choices last saved in My.Settings are then restored over those
' defaults. A print click that passes ValidateFilters saves the current choices back to
' My.Settings, builds the report model and renders it. BuildReportModel is the only data path: it
' opens a connection, gets SQL text suited to the database collation, runs it with date and branch
' parameters, and passes the filled DataSet to PosSummaryReportService.BuildModel. GetDataset
' reuses that model and flattens it into three DataTables for other callers.
Imports GreenTechEventViewer

Public Class frm_pos_summary_sales_report

    ''' <summary>
    ''' Order matters here. Branches must be loaded before Branch_Code can be selected.
    ''' LoadSavedSelections runs after that, so a saved branch that is still in the list replaces
    ''' the current-branch default, and with no saved choice Branch_Code stays selected.
    ''' </summary>
    Private Sub popdailysales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both dates start at today, so a form left unchanged reports a single day.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)

        load_branches(cmb_branch, False)
        cmb_branch.SelectedValue = Branch_Code
        LoadSavedSelections()
        ' The bars stay hidden until SetBusyState(True) shows them while a report is being built.
        ProgressBar1.Visible = False
        ProgressBar2.Visible = False
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Returns Nothing for blank or unparsable text, otherwise the parsed date with its time part
    ''' dropped. Date.TryParse uses the current culture, so the day and month order follows the
    ''' machine's settings. ValidateFilters relies on the Nothing result to reject bad input.
    ''' </summary>
    Private Function TryParseInputDate(textValue As String) As Date?
        If String.IsNullOrWhiteSpace(textValue) Then
            Return Nothing
        End If

        Dim parsedDate As Date
        If Not Date.TryParse(textValue, parsedDate) Then
            Return Nothing
        End If

        Return parsedDate.Date
    End Function

    ''' <summary>
    ''' Copies the nineteen section check boxes into a new options object. ValidateFilters,
    ''' SaveCurrentSelections and BuildReportModel each call it, so each sees the boxes as they are
    ''' at that moment. A new section has to be added here, in ApplySectionSelections, in
    ''' LoadSavedSelections and in SaveCurrentSelections together.
    ''' </summary>
    Private Function GetSelectedSections() As PosSummarySectionOptions
        Return New PosSummarySectionOptions With {
            .IncludeOverview = chkSectionOverview.Checked,
            .IncludeSummary = chkSectionSummary.Checked,
            .IncludePaymentSummary = chkSectionPaymentSummary.Checked,
            .IncludePaymentDetails = chkSectionPaymentDetails.Checked,
            .IncludeSalesDetails = chkSectionSalesDetails.Checked,
            .IncludeCashMovements = chkSectionCashMovements.Checked,
            .IncludeCashMovementDetails = chkSectionCashMovementDetails.Checked,
            .IncludeCreditCollections = chkSectionCreditCollections.Checked,
            .IncludeCreditCollectionDetails = chkSectionCreditCollectionDetails.Checked,
            .IncludeInsurance = chkSectionInsurance.Checked,
            .IncludeInsuranceDetails = chkSectionInsuranceDetails.Checked,
            .IncludePromotions = chkSectionPromotions.Checked,
            .IncludePromotionDetails = chkSectionPromotionDetails.Checked,
            .IncludeExpenses = chkSectionExpenses.Checked,
            .IncludeExpenseDetails = chkSectionExpenseDetails.Checked,
            .IncludeCreditPending = chkSectionCreditPending.Checked,
            .IncludeCreditPendingDetails = chkSectionCreditPendingDetails.Checked,
            .IncludeItems = chkSectionItems.Checked,
            .IncludeGroups = chkSectionGroups.Checked
        }
    End Function

    ''' <summary>
    ''' The reverse of GetSelectedSections: it writes each flag back to its check box. A Nothing
    ''' argument is replaced by a newly constructed options object, so the boxes take that type's
    ''' own values instead of throwing.
    ''' </summary>
    Private Sub ApplySectionSelections(sections As PosSummarySectionOptions)
        If sections Is Nothing Then
            sections = New PosSummarySectionOptions()
        End If

        chkSectionOverview.Checked = sections.IncludeOverview
        chkSectionSummary.Checked = sections.IncludeSummary
        chkSectionPaymentSummary.Checked = sections.IncludePaymentSummary
        chkSectionPaymentDetails.Checked = sections.IncludePaymentDetails
        chkSectionSalesDetails.Checked = sections.IncludeSalesDetails
        chkSectionCashMovements.Checked = sections.IncludeCashMovements
        chkSectionCashMovementDetails.Checked = sections.IncludeCashMovementDetails
        chkSectionCreditCollections.Checked = sections.IncludeCreditCollections
        chkSectionCreditCollectionDetails.Checked = sections.IncludeCreditCollectionDetails
        chkSectionInsurance.Checked = sections.IncludeInsurance
        chkSectionInsuranceDetails.Checked = sections.IncludeInsuranceDetails
        chkSectionPromotions.Checked = sections.IncludePromotions
        chkSectionPromotionDetails.Checked = sections.IncludePromotionDetails
        chkSectionExpenses.Checked = sections.IncludeExpenses
        chkSectionExpenseDetails.Checked = sections.IncludeExpenseDetails
        chkSectionCreditPending.Checked = sections.IncludeCreditPending
        chkSectionCreditPendingDetails.Checked = sections.IncludeCreditPendingDetails
        chkSectionItems.Checked = sections.IncludeItems
        chkSectionGroups.Checked = sections.IncludeGroups
    End Sub

    ''' <summary>
    ''' Does nothing until the saved-selection flag is set, and only SaveCurrentSelections sets it,
    ''' on a validated print. Any exception is logged as a warning and leaves the form with its
    ''' load-time values, so a settings problem never stops the form from opening.
    ''' </summary>
    Private Sub LoadSavedSelections()
        Try
            If Not My.Settings.PosSummarySalesReportHasSavedSelection Then
                Return
            End If

            ' The saved code is applied only if a matching branch is still in the combo; otherwise
            ' the Branch_Code set during load remains.
            SelectBranchIfAvailable(My.Settings.PosSummarySalesReportBranchCode)

            ' Any stored value other than "A4" (case ignored), including an empty one, selects the
            ' thermal button.
            If String.Equals(My.Settings.PosSummarySalesReportPaperSize, "A4", StringComparison.OrdinalIgnoreCase) Then
                rd_a4.Checked = True
            Else
                rd_small.Checked = True
            End If

            Dim savedSections As New PosSummarySectionOptions() With {
                .IncludeOverview = My.Settings.PosSummarySalesReportIncludeOverview,
                .IncludeSummary = My.Settings.PosSummarySalesReportIncludeSummary,
                .IncludePaymentSummary = My.Settings.PosSummarySalesReportIncludePaymentSummary,
                .IncludePaymentDetails = My.Settings.PosSummarySalesReportIncludePaymentDetails,
                .IncludeSalesDetails = My.Settings.PosSummarySalesReportIncludeSalesDetails,
                .IncludeCashMovements = My.Settings.PosSummarySalesReportIncludeCashMovements,
                .IncludeCashMovementDetails = My.Settings.PosSummarySalesReportIncludeCashMovementDetails,
                .IncludeCreditCollections = My.Settings.PosSummarySalesReportIncludeCreditCollections,
                .IncludeCreditCollectionDetails = My.Settings.PosSummarySalesReportIncludeCreditCollectionDetails,
                .IncludeInsurance = My.Settings.PosSummarySalesReportIncludeInsurance,
                .IncludeInsuranceDetails = My.Settings.PosSummarySalesReportIncludeInsuranceDetails,
                .IncludePromotions = My.Settings.PosSummarySalesReportIncludePromotions,
                .IncludePromotionDetails = My.Settings.PosSummarySalesReportIncludePromotionDetails,
                .IncludeExpenses = My.Settings.PosSummarySalesReportIncludeExpenses,
                .IncludeExpenseDetails = My.Settings.PosSummarySalesReportIncludeExpenseDetails,
                .IncludeCreditPending = My.Settings.PosSummarySalesReportIncludeCreditPending,
                .IncludeCreditPendingDetails = My.Settings.PosSummarySalesReportIncludeCreditPendingDetails,
                .IncludeItems = My.Settings.PosSummarySalesReportIncludeItems,
                .IncludeGroups = My.Settings.PosSummarySalesReportIncludeGroups
            }

            ' When HasAnySelection is false for the saved flags, that all-off set is not applied,
            ' and the boxes take the values of a new options object instead.
            If savedSections.HasAnySelection Then
                ApplySectionSelections(savedSections)
            Else
                ApplySectionSelections(New PosSummarySectionOptions())
            End If
        Catch ex As Exception
            GreenTechEvent.Message("Load POS summary report selections failed: " & ex.Message, EventLogEntryType.Warning, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
        End Try
    End Sub

    ''' <summary>
    ''' Called only after ValidateFilters passes, so the stored branch is non-blank and at least one
    ''' section is ticked. My.Settings.Save writes the user settings so they outlast the session.
    ''' Failures are only logged, so a save problem does not block printing.
    ''' </summary>
    Private Sub SaveCurrentSelections()
        Try
            Dim selectedSections = GetSelectedSections()
            My.Settings.PosSummarySalesReportHasSavedSelection = True
            ' Stored trimmed, which matches the trimmed, case-insensitive comparison that
            ' SelectBranchIfAvailable makes on reload.
            My.Settings.PosSummarySalesReportBranchCode = If(cmb_branch.SelectedValue Is Nothing, String.Empty, Convert.ToString(cmb_branch.SelectedValue).Trim())
            ' Only "A4" is tested for on reload, so any other stored text means thermal.
            My.Settings.PosSummarySalesReportPaperSize = If(rd_a4.Checked, "A4", "Thermal")
            My.Settings.PosSummarySalesReportIncludeOverview = selectedSections.IncludeOverview
            My.Settings.PosSummarySalesReportIncludeSummary = selectedSections.IncludeSummary
            My.Settings.PosSummarySalesReportIncludePaymentSummary = selectedSections.IncludePaymentSummary
            My.Settings.PosSummarySalesReportIncludePaymentDetails = selectedSections.IncludePaymentDetails
            My.Settings.PosSummarySalesReportIncludeSalesDetails = selectedSections.IncludeSalesDetails
            My.Settings.PosSummarySalesReportIncludeCashMovements = selectedSections.IncludeCashMovements
            My.Settings.PosSummarySalesReportIncludeCashMovementDetails = selectedSections.IncludeCashMovementDetails
            My.Settings.PosSummarySalesReportIncludeCreditCollections = selectedSections.IncludeCreditCollections
            My.Settings.PosSummarySalesReportIncludeCreditCollectionDetails = selectedSections.IncludeCreditCollectionDetails
            My.Settings.PosSummarySalesReportIncludeInsurance = selectedSections.IncludeInsurance
            My.Settings.PosSummarySalesReportIncludeInsuranceDetails = selectedSections.IncludeInsuranceDetails
            My.Settings.PosSummarySalesReportIncludePromotions = selectedSections.IncludePromotions
            My.Settings.PosSummarySalesReportIncludePromotionDetails = selectedSections.IncludePromotionDetails
            My.Settings.PosSummarySalesReportIncludeExpenses = selectedSections.IncludeExpenses
            My.Settings.PosSummarySalesReportIncludeExpenseDetails = selectedSections.IncludeExpenseDetails
            My.Settings.PosSummarySalesReportIncludeCreditPending = selectedSections.IncludeCreditPending
            My.Settings.PosSummarySalesReportIncludeCreditPendingDetails = selectedSections.IncludeCreditPendingDetails
            My.Settings.PosSummarySalesReportIncludeItems = selectedSections.IncludeItems
            My.Settings.PosSummarySalesReportIncludeGroups = selectedSections.IncludeGroups
            My.Settings.Save()
        Catch ex As Exception
            GreenTechEvent.Message("Save POS summary report selections failed: " & ex.Message, EventLogEntryType.Warning, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first combo item whose value equals the code, ignoring case and surrounding
    ''' spaces. For example, " br01 " matches an item value "BR01", and SelectedValue becomes
    ''' "BR01". A blank code, an empty list or no match leaves the current selection unchanged.
    ''' </summary>
    Private Sub SelectBranchIfAvailable(branchCode As String)
        If String.IsNullOrWhiteSpace(branchCode) Then
            Return
        End If

        If cmb_branch.Items Is Nothing OrElse cmb_branch.Items.Count = 0 Then
            Return
        End If

        Dim normalizedBranchCode As String = branchCode.Trim()
        For Each item In cmb_branch.Items
            Dim itemValue As String = GetComboItemValue(item)
            If String.Equals(itemValue, normalizedBranchCode, StringComparison.OrdinalIgnoreCase) Then
                ' Assigns the item's own value rather than the saved text, so the casing matches
                ' what the data source holds.
                cmb_branch.SelectedValue = itemValue
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' For data-bound items (DataRowView) it reads the ValueMember column, trimmed. When
    ''' ValueMember is blank, the column is absent or the value is DBNull, it falls back to the
    ''' item's string form, which for a DataRowView is its type name. A Nothing item gives an empty
    ''' string.
    ''' </summary>
    Private Function GetComboItemValue(item As Object) As String
        If item Is Nothing Then
            Return String.Empty
        End If

        Dim rowView As DataRowView = TryCast(item, DataRowView)
        If rowView IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cmb_branch.ValueMember) Then
            If rowView.Row.Table.Columns.Contains(cmb_branch.ValueMember) AndAlso Not IsDBNull(rowView(cmb_branch.ValueMember)) Then
                Return Convert.ToString(rowView(cmb_branch.ValueMember)).Trim()
            End If
        End If

        Return Convert.ToString(item).Trim()
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, showing one message: branch, from
    ''' date, to date, date order, then at least one section. Equal dates pass, so a one-day range
    ''' is allowed, while a from date one day after the to date is rejected.
    ''' </summary>
    Private Function ValidateFilters() As Boolean
        If cmb_branch.SelectedValue Is Nothing OrElse String.IsNullOrWhiteSpace(Convert.ToString(cmb_branch.SelectedValue)) Then
            MsgBox("Please select a branch.", "Validation", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Dim fromDate = TryParseInputDate(MaskedTextBox1.Text)
        Dim toDate = TryParseInputDate(MaskedTextBox2.Text)

        If Not fromDate.HasValue Then
            MsgBox("Please enter a valid from date.", "Validation", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        If Not toDate.HasValue Then
            MsgBox("Please enter a valid to date.", "Validation", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        If fromDate.Value > toDate.Value Then
            MsgBox("From date cannot be greater than to date.", "Validation", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Dim selectedSections = GetSelectedSections()
        If Not selectedSections.HasAnySelection Then
            MsgBox("Please select at least one report section.", "Validation", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' While busy, it disables Print, Cancel and everything inside GroupBox1, and switches the bars
    ''' to a running marquee. btnPrint_Click calls it with False in its Finally block, so the form
    ''' is re-enabled after an error or an early return.
    ''' </summary>
    Private Sub SetBusyState(isBusy As Boolean)
        UseWaitCursor = isBusy
        btnPrint.Enabled = Not isBusy
        btnCancel.Enabled = Not isBusy
        GroupBox1.Enabled = Not isBusy

        ProgressBar1.Visible = isBusy
        ProgressBar2.Visible = isBusy

        If isBusy Then
            ProgressBar1.Style = ProgressBarStyle.Marquee
            ProgressBar2.Style = ProgressBarStyle.Marquee
        Else
            ' Back in block style the bars are zeroed, so no old fill shows the next time they
            ' appear.
            ProgressBar1.Style = ProgressBarStyle.Blocks
            ProgressBar2.Style = ProgressBarStyle.Blocks
            ProgressBar1.Value = 0
            ProgressBar2.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no open connection is obtained, or when any step throws (after showing
    ''' the error). Callers must check for Nothing, and both btnPrint_Click and GetDataset turn it
    ''' into an exception. The dates are read again from the text boxes here: text that fails to
    ''' parse becomes a NULL parameter rather than an error. This matters for GetDataset, which does
    ''' not call ValidateFilters first.
    ''' </summary>
    Private Function BuildReportModel() As PosSummaryReportModel
        Try
            Dim fromDate As Date?
            fromDate = Nothing

            Dim toDate As Date?
            toDate = Nothing

            Dim parsedDate As Date

            If Date.TryParse(MaskedTextBox1.Text, parsedDate) Then
                fromDate = parsedDate.Date
            End If

            If Date.TryParse(MaskedTextBox2.Text, parsedDate) Then
                toDate = parsedDate.Date
            End If

            Dim branchCode As String = String.Empty
            Dim branchName As String = String.Empty
            Dim selectedSections As PosSummarySectionOptions = Nothing

            If cmb_branch.SelectedValue IsNot Nothing Then
                branchCode = Convert.ToString(cmb_branch.SelectedValue).Trim()
            End If

            ' The combo's displayed text is trimmed and passed to BuildModel as the branch name,
            ' separately from the code.
            If cmb_branch.Text IsNot Nothing Then
                branchName = Convert.ToString(cmb_branch.Text).Trim()
            End If

            selectedSections = GetSelectedSections()

            Using oconn As SqlClient.SqlConnection = GetConnection(60)
                If oconn Is Nothing OrElse oconn.State <> ConnectionState.Open Then
                    Return Nothing
                End If

                ' Collation details are read before the SQL text because GetSql builds that text
                ' for the database collation. When HasCollationMismatch is set, the database,
                ' server and tempdb collations are logged as information.
                Dim collationInfo As PosSummarySqlCollationInfo = PosSummaryReportService.GetSqlCollationInfo(oconn)
                Dim sqlText As String = PosSummaryReportService.GetSql(collationInfo.DatabaseCollation)

                If collationInfo.HasCollationMismatch Then
                    ' The empty Catch keeps a logging failure from stopping the report from being
                    ' built.
                    Try
                        GreenTechEvent.Message(
                            "POS summary report is normalizing SQL text to database collation '" & collationInfo.DatabaseCollation &
                            "'. Server='" & collationInfo.ServerCollation &
                            "', tempdb='" & collationInfo.TempDbCollation & "'.",
                            EventLogEntryType.Information,
                            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
                    Catch
                    End Try
                End If

                Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sqlText, oconn)
                    cmd.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 means no time limit, so a query over a long date range
                    ' waits until it finishes instead of failing.
                    cmd.CommandTimeout = 0
                    ' Missing dates and a blank branch go to the query as DBNull. The branch code
                    ' is sent as VarChar(50).
                    cmd.Parameters.Add("@fromdate", SqlDbType.Date).Value = If(fromDate.HasValue, CType(fromDate.Value, Object), DBNull.Value)
                    cmd.Parameters.Add("@todate", SqlDbType.Date).Value = If(toDate.HasValue, CType(toDate.Value, Object), DBNull.Value)
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(branchCode), CType(DBNull.Value, Object), CType(branchCode, Object))

                    ' The adapter works on the connection that is already open and puts one
                    ' DataTable per result set into ds. BuildModel runs inside these Using blocks,
                    ' so the DataSet is still alive while the model is built from it.
                    Using ds As New DataSet()
                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            da.Fill(ds)
                        End Using

                        Return PosSummaryReportService.BuildModel(ds, fromDate, toDate, branchCode, branchName, selectedSections)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Errors are reported here and then turned into Nothing, so callers do not receive the
            ' original exception.
            MsgBox("BuildReportModel failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs validate, save choices, go busy, build the model, then render. A model without data
    ''' shows an information message and returns without opening the preview. Every exception,
    ''' including those raised here for a Nothing model or blank HTML, is shown in the one Catch,
    ''' and Finally always restores the idle state.
    ''' </summary>
    Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            If Not ValidateFilters() Then
                Return
            End If

            ' Choices are saved before the query runs, so they are kept even if building the
            ' report fails.
            SaveCurrentSelections()

            SetBusyState(True)

            Dim model As PosSummaryReportModel = BuildReportModel()
            If model Is Nothing Then
                Throw New Exception("Unable to build the POS sales summary report.")
            End If

            If Not model.HasData Then
                MsgBox("No data found for the selected branch and date range.", "POS Sales Summary", MsgBoxStyle.OkOnly, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Return
            End If

            ' Thermal when rd_small is checked, A4 otherwise. The language is Arabic only when
            ' default_language_master_id is 1, and English for any other value.
            Dim layout As PosSummaryLayout = If(rd_small.Checked, PosSummaryLayout.Thermal, PosSummaryLayout.A4)
            Dim language As PosSummaryLanguage = If(default_language_master_id <> 1, PosSummaryLanguage.English, PosSummaryLanguage.Arabic)
            Dim htmlText As String = PosSummaryReportHtmlBuilder.BuildHtml(model, layout, language)

            If String.IsNullOrWhiteSpace(htmlText) Then
                Throw New Exception("Failed to render the report HTML.")
            End If

            Using frm As New frm_html_preview()
                frm.Text = model.Title
                ' Thermal output opens at 200 percent zoom and A4 at 100 percent.
                frm.InitialZoomPercent = If(layout = PosSummaryLayout.Thermal, 200, 100)
                frm.WebBrowser1.DocumentText = htmlText
                ' ShowDialog blocks until the preview closes, and the Using block then disposes
                ' the preview form.
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "POS Sales Summary", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            SetBusyState(False)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point that builds the same model from the current control values without
    ''' calling ValidateFilters. It throws when the model can't be built, and returns tables even
    ''' when the model has no data. The result always holds exactly one row in pos_sales_summary,
    ''' plus one row per payment method and one per adjustment summary entry.
    ''' </summary>
    Public Function GetDataset() As DataSet
        Dim model As PosSummaryReportModel = BuildReportModel()
        If model Is Nothing Then
            Throw New Exception("Unable to build the POS sales summary report.")
        End If
        Dim ds As New DataSet()

        Dim dtSales As New DataTable("pos_sales_summary")
        dtSales.Columns.Add("sales_date", GetType(Date))
        dtSales.Columns.Add("tstart", GetType(String))
        dtSales.Columns.Add("tend", GetType(String))
        dtSales.Columns.Add("Cash_Sales", GetType(Decimal))
        dtSales.Columns.Add("Other_Sales", GetType(Decimal))
        dtSales.Columns.Add("Credit_Customer", GetType(Decimal))
        dtSales.Columns.Add("Cash_In", GetType(Decimal))
        dtSales.Columns.Add("Cash_Out", GetType(Decimal))
        dtSales.Columns.Add("Discount", GetType(Decimal))
        dtSales.Columns.Add("Line_Discount", GetType(Decimal))
        dtSales.Columns.Add("Complimentary_Count", GetType(Integer))
        dtSales.Columns.Add("Complimentary_Amount", GetType(Decimal))
        dtSales.Columns.Add("Sales_Return", GetType(Decimal))
        dtSales.Columns.Add("Sales_Void", GetType(Decimal))
        dtSales.Columns.Add("Vat", GetType(Decimal))
        dtSales.Columns.Add("Rounding", GetType(Decimal))
        dtSales.Columns.Add("Total_Cost", GetType(Decimal))
        dtSales.Columns.Add("new_gift_card", GetType(Decimal))
        dtSales.Columns.Add("recharge_gift_card", GetType(Decimal))
        dtSales.Columns.Add("branch_name", GetType(String))

        Dim salesRow As DataRow = dtSales.NewRow()
        ' Only the first summary row supplies the date and start and end times. Every amount in
        ' the row below comes from model.Totals, not from that summary row.
        Dim summaryRow As PosSummaryDailyRow = If(model.SummaryRows.Count > 0, model.SummaryRows(0), Nothing)

        ' With no summary row, or a SalesDate equal to Date.MinValue, the date falls back to
        ' today.
        salesRow("sales_date") = If(summaryRow Is Nothing OrElse summaryRow.SalesDate = Date.MinValue, CType(Date.Today, Object), CType(summaryRow.SalesDate, Object))
        salesRow("tstart") = If(summaryRow IsNot Nothing, summaryRow.StartTimeText, String.Empty)
        salesRow("tend") = If(summaryRow IsNot Nothing, summaryRow.EndTimeText, String.Empty)
        salesRow("Cash_Sales") = model.Totals.CashSales
        salesRow("Other_Sales") = model.Totals.OtherSales
        salesRow("Credit_Customer") = model.Totals.CreditCustomer
        salesRow("Cash_In") = model.Totals.CashIn
        salesRow("Cash_Out") = model.Totals.CashOut
        salesRow("Discount") = model.Totals.Discount
        salesRow("Line_Discount") = model.Totals.LineDiscount
        salesRow("Complimentary_Count") = model.Totals.ComplimentaryCount
        salesRow("Complimentary_Amount") = model.Totals.ComplimentaryAmount
        salesRow("Sales_Return") = model.Totals.SalesReturn
        salesRow("Sales_Void") = model.Totals.SalesVoid
        salesRow("Vat") = model.Totals.Vat
        salesRow("Rounding") = model.Totals.Rounding
        salesRow("Total_Cost") = model.Totals.TotalCost
        salesRow("new_gift_card") = model.Totals.NewGiftCard
        salesRow("recharge_gift_card") = model.Totals.RechargeGiftCard
        ' Prefers the model's branch name and uses the company record's branch name when that is
        ' blank.
        salesRow("branch_name") = If(String.IsNullOrWhiteSpace(model.BranchName), model.Company.BranchName, model.BranchName)
        dtSales.Rows.Add(salesRow)

        Dim dtPayments As New DataTable("payment_method")
        dtPayments.Columns.Add("Name", GetType(String))
        dtPayments.Columns.Add("Amt", GetType(Decimal))

        For Each item In model.PaymentSummaryRows
            Dim row As DataRow = dtPayments.NewRow()
            row("Name") = item.MethodName
            row("Amt") = item.Amount
            dtPayments.Rows.Add(row)
        Next

        Dim dtAdjustments As New DataTable("adjustment_summary")
        dtAdjustments.Columns.Add("Adjustment", GetType(String))
        dtAdjustments.Columns.Add("Count", GetType(Integer))
        dtAdjustments.Columns.Add("Amount", GetType(Decimal))
        dtAdjustments.Columns.Add("Vat", GetType(Decimal))
        dtAdjustments.Columns.Add("Net_Impact", GetType(Decimal))

        For Each item In model.AdjustmentSummaryRows
            Dim row As DataRow = dtAdjustments.NewRow()
            ' Uses the English adjustment name when present and falls back to the type code when
            ' it is blank.
            row("Adjustment") = If(String.IsNullOrWhiteSpace(item.AdjustmentNameEn), item.AdjustmentTypeCode, item.AdjustmentNameEn)
            row("Count") = item.AdjustmentCount
            row("Amount") = item.Amount
            row("Vat") = item.TaxAmount
            row("Net_Impact") = item.NetImpact
            dtAdjustments.Rows.Add(row)
        Next

        ' Tables are added last and in this order, so positions 0, 1 and 2 of ds.Tables follow it.
        ' Reordering these lines changes what readers that use an index receive.
        ds.Tables.Add(dtSales)
        ds.Tables.Add(dtPayments)
        ds.Tables.Add(dtAdjustments)

        Return ds
    End Function

    Private Sub btnPrint_Click_1(sender As Object, e As EventArgs) Handles btnPrint.Click

    End Sub
End Class
