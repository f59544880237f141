' Backs the debit note screen: it loads the form, fills the payment and currency lists, checks
' debit note lines against stock and tag prices, saves the note and handles printing and ZATCA
' processing after a post. Load reads three system parameters into the flags
' check_stock_before_sales, block_sale_less_tag_price and Effect_Stock, which the later validation
' and save steps read. The save button runs its checks in order, builds a DocumentMasterModel and
' passes it to SalesInvoiceRepository.Save with SaveDebitNoteSideEffects as the callback. It then
' prints, reloads the note and refreshes balances. The field lpoReference is set during save and
' read inside that callback.
Imports System.Data.SqlClient
Imports LanriDex

Partial Public Class frm_debit_note
    Inherits MyFrmStyle

    ''' <summary>
    ''' Runs up to two optional checks, each switched on by a flag set in Load, and returns False at
    ''' the first failure. A line with no item code is skipped by the stock check, and a line with
    ''' no barcode is skipped by the price check.
    ''' </summary>
    Private Function ValidateDebitNoteLineRules(items As IEnumerable(Of BillTransaction)) As Boolean
        ' No item list means there is nothing to check, so the save is allowed to continue.
        If items Is Nothing Then Return True

        Try
            Using conn = Code.GetConnection(60)
                ' Without a connection neither check can run, so the save is blocked.
                If conn Is Nothing Then Return False

                ' The stock location starts at the default location and is replaced by the grid's
                ' selected inventory code whenever that code converts to a string.
                Dim inventory_code As String = Code.Default_Location_Code
                If UsrDocumentTransactions2 IsNot Nothing Then
                    inventory_code = ValueParse.ToStr(UsrDocumentTransactions2.selectedInventoryCode, inventory_code)
                End If

                If check_stock_before_sales Then
                    ' Keys ignore case, so lines for "abc" and "ABC" add up to one requested
                    ' total.
                    Dim requested_stock_qty As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)

                    For Each item In items
                        If item Is Nothing OrElse String.IsNullOrWhiteSpace(item.ItemCode) Then Continue For

                        Dim item_type = ValueParse.ToStr(item.ItemType, "")
                        ' Any item type that contains "service" anywhere in it is left out of the
                        ' stock check.
                        If item_type.IndexOf("service", StringComparison.OrdinalIgnoreCase) >= 0 Then Continue For

                        ' Quantity is scaled by the unit factor, and the factor is never less than
                        ' 1. For example, qty 2 with factor 6 plus qty 1 with factor 0 on the same
                        ' item gives 12 + 1 = 13 units.
                        Dim effective_qty = ValueParse.ToDec(item.Qty, 0D) * Math.Max(1D, ValueParse.ToDec(item.Factor, 1D))
                        If requested_stock_qty.ContainsKey(item.ItemCode) Then
                            requested_stock_qty(item.ItemCode) += effective_qty
                        Else
                            requested_stock_qty.Add(item.ItemCode, effective_qty)
                        End If
                    Next

                    ' One command is reused for every item, with only the item code parameter
                    ' changing. The outer ISNULL gives 0 when the location holds no rows for the
                    ' item. A CommandTimeout of 0 lets the query wait with no time limit.
                    Using chk As New SqlClient.SqlCommand("SELECT ISNULL(SUM(ISNULL(qty,0)),0) FROM sc_qty WHERE item_code=@item_code AND locn=@locn", conn)
                        chk.CommandTimeout = 0
                        chk.Parameters.Add("@item_code", SqlDbType.VarChar, 50)
                        chk.Parameters.Add("@locn", SqlDbType.VarChar, 50).Value = inventory_code

                        For Each stock_item In requested_stock_qty
                            chk.Parameters("@item_code").Value = stock_item.Key
                            Dim available_qty = ValueParse.ToDec(chk.ExecuteScalar(), 0D)
                            ' Only a strict shortfall fails, so stock exactly equal to the
                            ' requested quantity passes.
                            If available_qty < stock_item.Value Then
                                Code.MsgBox("Insufficient stock for item " & stock_item.Key & ". Available: " & available_qty.ToString("0.###") & ", required: " & stock_item.Value.ToString("0.###"), , , MsgBoxStyle.Critical)
                                Return False
                            End If
                        Next
                    End Using
                End If

                If block_sale_less_tag_price Then
                    ' Reads a tag price for each line's barcode from so_sales_detail, again with
                    ' one reused command.
                    Using tp As New SqlClient.SqlCommand("SELECT TOP (1) ISNULL(tag_price,0) FROM so_sales_detail WHERE barcode=@barcode", conn)
                        tp.CommandTimeout = 0
                        tp.Parameters.Add("@barcode", SqlDbType.VarChar, 50)
                        Dim selected_currency_rate = GetCurrencyRateValue()
                        ' A zero rate is treated as 1, so the division further down never divides
                        ' by zero.
                        If selected_currency_rate = 0D Then selected_currency_rate = 1D

                        For Each unit_item In items
                            If unit_item Is Nothing OrElse String.IsNullOrWhiteSpace(unit_item.Barcode) Then Continue For

                            tp.Parameters("@barcode").Value = unit_item.Barcode
                            Dim tag_price = ValueParse.ToDec(tp.ExecuteScalar(), 0D)
                            ' Barcodes with no positive tag price are not checked against it.
                            If tag_price <= 0D Then Continue For

                            ' The per-unit price is NetPrice divided by quantity when NetPrice is
                            ' positive; otherwise it is UnitPrice. Quantity is floored at 1, so a
                            ' qty of 0.5 divides by 1. For example, NetPrice 300 with qty 3 gives
                            ' 100.
                            Dim effective_qty = Math.Max(1D, ValueParse.ToDec(unit_item.Qty, 1D))
                            Dim line_unit_price = If(ValueParse.ToDec(unit_item.NetPrice, 0D) > 0D, ValueParse.ToDec(unit_item.NetPrice, 0D) / effective_qty, ValueParse.ToDec(unit_item.UnitPrice, 0D))
                            ' The price is divided by the selected currency rate before comparing.
                            ' At rate 2, the 100 above becomes 50, which would fail against a tag
                            ' price of 60.
                            line_unit_price = line_unit_price / selected_currency_rate

                            If line_unit_price < tag_price Then
                                Code.MsgBox("Selling price is below tag price for item " & ValueParse.ToStr(unit_item.ItemCode, "") & ".", , , MsgBoxStyle.Critical)
                                Return False
                            End If
                        Next
                    End Using
                End If

                Return True
            End Using
        Catch ex As Exception
            Code.MsgBox("Debit note line validation failed: " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Counts down from 30 seconds since lastStatusTime on the ZATCA button. For example, 12.4
    ''' seconds elapsed shows "(18s)". After 30 seconds the timer stops and the button resets to its
    ''' waiting text on a white background.
    ''' </summary>
    Private Sub statusTimer_Tick(sender As Object, e As EventArgs) Handles statusTimer.Tick
        Dim elapsed = DateTime.Now - lastStatusTime

        If elapsed.TotalSeconds > 30 Then
            statusTimer.Stop()
            btnzatca.Text = "ZATCA Waiting for new invoice..."
            btnzatca.BackColor = Color.White
        Else
            ' Strips the previous "(Ns)" suffix first, so the countdown replaces itself instead of
            ' piling up on each tick.
            Dim baseText = System.Text.RegularExpressions.Regex.Replace(btnzatca.Text, "\s*\(\d+s\)", "")
            btnzatca.Text = $"{baseText}  ({30 - elapsed.Seconds}s)"
        End If
    End Sub
    ''' <summary>
    ''' Fills the payment combo with all cash and bank accounts plus one credit entry. The value
    ''' member is acc_ref, and the save code treats the value "0" as credit sales. On failure the
    ''' combo is left without the new source.
    ''' </summary>
    Private Sub Load_payments()
        Using conn = Code.GetConnection(60)

            If conn Is Nothing Then Exit Sub
            Try

                Dim dt As New DataTable

                Using cmd As New SqlClient.SqlCommand(
                "
                SELECT 
                    cash_ref AS code,
                    cash_name AS name,
                    acc_ref,
                    N'Cash' AS acc_class,
                    UNEDIFACT
                FROM acc_cash_master

                UNION ALL

                SELECT 
                    bank_ref AS code,
                    bank_name AS name,
                    acc_ref,
                    ISNULL(acc_class, 'Cheques') AS acc_class,
                    UNEDIFACT
                FROM acc_bank_master
            ", conn)

                    cmd.CommandTimeout = 0

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using

                End Using
                ' The credit entry uses acc_ref "0" and leaves UNEDIFACT empty. The save code sets
                ' "97" for this entry instead of reading the column.
                Dim creditRow As DataRow = dt.NewRow()
                creditRow("code") = "0"
                creditRow("name") = "Credit Sales بيع اجل"
                creditRow("acc_ref") = "0"
                creditRow("acc_class") = "Credit"
                dt.Rows.Add(creditRow)
                ' Commits the added row so the table holds no pending changes when it is bound.
                dt.AcceptChanges()

                With cmb_payment
                    .DataSource = dt
                    .DisplayMember = "name"
                    .ValueMember = "acc_ref"
                    ' No payment is preselected, so the user has to choose one.
                    .SelectedIndex = -1
                End With
            Catch ex As Exception
                Code.MsgBox("Load_payments failed: " & ex.Message, , , MsgBoxStyle.Critical)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Binds the active currencies to the currency combo by code. The rate is cast in SQL to the
    ''' number of decimal places given by Code.Default_Currency_Decimal, which is joined into the
    ''' query text.
    ''' </summary>
    Private Sub Load_Currency()
        Try
            Using conn = Code.GetConnection(60)
                If conn Is Nothing Then Exit Sub

                Using cmd As New SqlClient.SqlCommand(
"
SELECT 
    code,
    name,
    CONVERT(decimal(18," & Code.Default_Currency_Decimal & "), rate) AS rate,
    acc_ref,
    curr_digit
FROM Curr_Master
WHERE ISNULL(active,0)=1
", conn)

                    cmd.CommandTimeout = 0

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable
                        da.Fill(dt)

                        cmb_currency.DataSource = dt
                        cmb_currency.ValueMember = "code"
                        cmb_currency.DisplayMember = "name"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Currency failed: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Maximizes the form, applies text and grid styling, then reads system parameters. Each
    ''' parameter counts as set only when its value is "Yes" in any case, and a missing value counts
    ''' as "No". The steps after the Try block run even if setup threw: Loaded is set, the form is
    ''' cleared, mode options and permissions are applied again, and any pending source invoice is
    ''' loaded.
    ''' </summary>
    Private Sub frm_debit_note_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        WindowState = FormWindowState.Maximized
        Try
            ApplyLocalizedFormText()
            ConfigureInvoiceGridStyle()
            ApplyDocumentModeOptions()

            check_stock_before_sales = ValueParse.ToBool(String.Equals(mycon.IsNull(Code.get_system_parameter_value("block_sales_no_stock"), "No"), "Yes", StringComparison.OrdinalIgnoreCase), False)
            block_sale_less_tag_price = ValueParse.ToBool(String.Equals(mycon.IsNull(Code.get_system_parameter_value("block_sale_less_tag_price"), "No"), "Yes", StringComparison.OrdinalIgnoreCase), False)
            Effect_Stock = ValueParse.ToBool(String.Equals(mycon.IsNull(Code.get_system_parameter_value("sales_invoice_minus_Stock"), "No"), "Yes", StringComparison.OrdinalIgnoreCase), False)

            ' Both date boxes use Code.GlobalDatedFromat. The save and reprint code parse these
            ' boxes back with CDate.
            Dim todate As String = Format(Date.Today, Code.GlobalDatedFromat)
            txt_doc_date.Text = todate
            txt_due_date.Text = todate
            txt_lpo.Text = String.Empty
            UsrDocumentTransactions2.selectedBranchCode = Code.Branch_Code
            UsrDocumentTransactions2.selectedInventoryCode = Code.Default_Location_Code

            Load_payments()
            Load_Currency()
            EnsureTaxHeadersLoaded()
            ApplySalesInvoiceActionPermissions()

            ' The default currency and its rate are applied only when Load_Currency managed to
            ' bind a data source.
            If cmb_currency.DataSource IsNot Nothing Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
                SetCurrencyRateFromSelectedCurrency()
            End If

        Catch ex As Exception
            Code.MsgBox("frm_debit_note_Load failed: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
        Me.Loaded = True
        ClearForm()
        ApplyDocumentModeOptions()
        ApplySalesInvoiceActionPermissions()
        LoadPendingSourceInvoiceIfAny()
    End Sub

    ''' <summary>
    ''' Turns off alternating row colors and the read-only column back color on the transaction
    ''' grid, and does nothing when the grid control is absent.
    ''' </summary>
    Private Sub ConfigureInvoiceGridStyle()
        If UsrDocumentTransactions2 Is Nothing Then Return

        UsrDocumentTransactions2.UseAlternatingRowStyle = False
        UsrDocumentTransactions2.UseReadOnlyColumnBackColor = False
    End Sub

    ''' <summary>
    ''' Reprints the current note by limiting the report to this one reference on its document date.
    ''' CDate throws when the date box does not hold a date, and the report is printed only when a
    ''' reference is present.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim x As New frm_debitNote_reports
        x.doc_type = doc_type
        x.txtDocRefFrom.Text = txt_doc_ref.Text
        x.txtDocRefTo.Text = txt_doc_ref.Text
        x.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        x.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        x.Usr_document_status1.chk_all.Checked = True
        If txt_doc_ref.Text <> "" Then
            x.btnPrint_Click(Me, New EventArgs)
        End If
    End Sub
    ''' <summary>
    ''' Decides whether a saved note prints automatically or only after the Print_Msg prompt. Status
    ''' "O" follows auto_print_open_sales_invoice and "P" follows auto_print_sales, and the
    ''' comparison with "Yes" is case-sensitive. Any other status prints nothing.
    ''' </summary>
    Sub Print_Invoice(st As String)

        Dim x As New Print_Msg
        Dim auto_print_sales As String = mycon.IsNull(Code.get_system_parameter_value("auto_print_sales"), "No")
        Dim auto_print_open_sales_invoice As String = mycon.IsNull(Code.get_system_parameter_value("auto_print_open_sales_invoice"), "No")

        Select Case st


            Case "O"
                If auto_print_open_sales_invoice = "Yes" Then

                    PrintInvoice(True)
                Else
                    If x.ShowDialog = Windows.Forms.DialogResult.Yes Then
                        PrintInvoice(False)
                    End If

                End If

            Case "P"


                If auto_print_sales = "Yes" Then

                    PrintInvoice(True)
                Else
                    If x.ShowDialog = Windows.Forms.DialogResult.Yes Then
                        PrintInvoice(False)
                    End If

                End If

        End Select
    End Sub

    ''' <summary>
    ''' Limits the report to the current reference with both date filters cleared, so the date does
    ''' not narrow the match. AutoPrint is passed through to the report form.
    ''' </summary>
    Sub PrintInvoice(AutoPrint As Boolean)
        Dim x As New frm_debitNote_reports
        x.doc_type = doc_type
        x.AutoPrint = AutoPrint
        x.txtDocRefFrom.Text = txt_doc_ref.Text
        x.txtDocRefTo.Text = txt_doc_ref.Text
        x.MaskedTextBox1.Text = ""
        x.MaskedTextBox2.Text = ""
        x.Usr_document_status1.chk_all.Checked = True
        x.btnPrint_Click(Me, New EventArgs)


    End Sub
    ''' <summary>
    ''' Saves the debit note. The order is: source invoice check, input check, status dialog, credit
    ''' limit, batch and expiry check, line rules, build and save, then printing and refresh.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click


        Try
            ' A debit note needs a source invoice, so with none chosen the finder is opened and
            ' the save stops.
            If String.IsNullOrWhiteSpace(txt_other_ref.Text) Then
                Code.MsgBox("Please, choose an invoice!", , , MsgBoxStyle.Exclamation)
                FindDebitNoteSourceDocument()
                Exit Sub
            End If
            If Information.IsNothing(cmb_currency.SelectedValue) Then cmb_currency.SelectedValue = Code.Default_Currency_Code

            If Check_Input() Then
                Dim selected_status As String
                ' The Post dialog supplies the status, and cancelling it abandons the save.
                Using Post As New Post(doc_type)
                    If Post.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        selected_status = Post.status
                    Else
                        Exit Sub
                    End If
                End Using

                ' The credit limit applies only to the credit payment entry with status "P" when
                ' limitation_block is set. For example, balance 800 plus a net due of 150 is 950,
                ' which exceeds a 900 limit and blocks the save; an open status passes.
                If cmb_payment.SelectedValue = "0" Then
                    Dim limitRow = Code.Get_Customer_Info(txt_cust_code.Text)
                    If limitRow IsNot Nothing Then
                        Dim limitBlock As Boolean = ValueParse.ToBool(limitRow("limitation_block"), False)
                        If limitBlock Then
                            Dim creditLimit As Decimal = ValueParse.ToDec(limitRow("crlimit"), 0)
                            Dim balance As Decimal = ValueParse.ToDec(limitRow("balance"), 0)
                            Dim adjSummary = DocumentAdjustmentService.CalculateSummary(documentAdjustments)
                            Dim combinedNetDue As Decimal = UsrDocumentTransactions2.NetAmount + adjSummary.NetDueImpactLc
                            If selected_status = "P" AndAlso (balance + combinedNetDue) > creditLimit Then
                                Code.MsgBox("Credit limit exceeded. Cannot save debit note.", , , MsgBoxStyle.Critical)
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' Both validators receive the grid's item list, which may be Nothing.
                ' ValidateDebitNoteLineRules accepts Nothing.
                Dim transactionsForValidation As IEnumerable(Of BillTransaction) = Nothing
                If UsrDocumentTransactions2.DocumentMaster IsNot Nothing Then
                    transactionsForValidation = UsrDocumentTransactions2.DocumentMaster.items
                End If

                Dim batchValidation = BatchExpiryDocumentValidator.ValidateTransactions(transactionsForValidation, False, Nothing, Nothing)
                If Not batchValidation.Success Then
                    Code.MsgBox(batchValidation.Message, , , MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                If Not ValidateDebitNoteLineRules(transactionsForValidation) Then Exit Sub



                Dim cust As New CustomerMaster With {
                    .Name = txt_cust_name.Text,
                    .CustomerCode = txt_cust_code.Text,
                    .Mobile = txt_mobile.Text
                }

                Dim selectedAddress = GetSelectedAddress()
                If selectedAddress IsNot Nothing Then
                    cust.Addresses.Add(selectedAddress)
                End If

                ' The branch and inventory start at the global defaults and are replaced by the
                ' form's DocumentMaster values. The grid's selected inventory code then takes
                ' precedence for the inventory.
                Dim branchCode As String = Code.Branch_Code
                Dim inventoryCode As String = Code.Default_Location_Code

                If DocumentMaster IsNot Nothing Then
                    branchCode = ValueParse.ToStr(DocumentMaster.branchCode, branchCode)
                    inventoryCode = ValueParse.ToStr(DocumentMaster.InvCode, inventoryCode)
                End If

                If UsrDocumentTransactions2 IsNot Nothing Then
                    inventoryCode = ValueParse.ToStr(UsrDocumentTransactions2.selectedInventoryCode, inventoryCode)
                End If

                ' The model is given the grid's own item list rather than a copy.
                Dim items As New List(Of BillTransaction)
                If UsrDocumentTransactions2 IsNot Nothing AndAlso
                   UsrDocumentTransactions2.DocumentMaster IsNot Nothing AndAlso
                   UsrDocumentTransactions2.DocumentMaster.items IsNot Nothing Then
                    items = UsrDocumentTransactions2.DocumentMaster.items
                End If
                ' Kept in a field because SaveDebitNoteSideEffects writes lpo_ref from
                ' lpoReference, not from the model. The model's lpoDate reuses the document date.
                lpoReference = txt_lpo.Text.Trim()
                Dim model As New DocumentMasterModel With {
                    .docRef = txt_doc_ref.Text,
                    .docType = doc_type,
                    .docDate = CDate(txt_doc_date.Text),
                    .dueDate = CDate(txt_due_date.Text),
                    .lpoDate = CDate(txt_doc_date.Text),
                    .entityMaster = cust,
                    .currencyCode = CStr(cmb_currency.SelectedValue),
                    .currencyRate = Convert.ToDouble(GetCurrencyRateValue()),
                    .branchCode = branchCode,
                    .userID = Code.usr_id,
                    .status = selected_status,
                    .PaymentAccRef = cmb_payment.SelectedValue,
                    .Remarks = txt_rmarks.Text,
                    .items = items,
                    .DocumentAdjustments = New List(Of DocumentAdjustment)(documentAdjustments),
                    .InvCode = inventoryCode,
                    .otherRef = txt_other_ref.Text.Trim(),
                    .PriceListCode = GetSelectedPriceListCode()
                }

                ' Totals are computed onto the model before it is saved.
                ApplyInvoiceTotals(model)

                ' Credit sales always get code "97"; otherwise the code comes from the selected
                ' payment row's UNEDIFACT column.
                If cmb_payment.SelectedValue = "0" Then

                    model.UNEDIFACT = "97"
                Else

                    model.UNEDIFACT = cmb_payment.SelectedItem("UNEDIFACT")

                End If
                ' Effect_Stock comes from the sales_invoice_minus_Stock parameter read in Load.
                ' The callback receives a save context and issues its statements through that
                ' context's CreateCommand.
                Dim saveOptions As New SalesInvoiceSaveOptions With {
                    .UpdateStockOnPost = Effect_Stock
                }
                saveOptions.TransactionCallback = AddressOf SaveDebitNoteSideEffects
                Dim saved = SalesInvoiceRepository.Save(model, saveOptions, True)

                ' The reference is copied back from the model after saving. Printing runs before
                ' the note is reloaded, and ZATCA submission starts last, after balances are
                ' refreshed.
                If saved Then
                    txt_doc_ref.Text = model.docRef
                    Dim printReady As Boolean = ProcessPostedDocumentZatcaForPrint(model, selected_status)
                    If printReady Then
                        Print_Invoice(selected_status)

                    End If
                    LoadSalesInvoice(txt_doc_ref.Text)
                    Code.update_all_customer_balance()
                    Get_Customer_Info(txt_cust_code.Text, True)
                    StartPostedDocumentZatcaSubmit(model, selected_status)
                Else
                    Code.MsgBox("Failed to save debit note", , , MsgBoxStyle.Critical)
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("btnsave failed: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Runs extra updates for a saved note through one command from the save context. It saves
    ''' terms, stamps the header with the LPO reference, dates and the customer's current balance,
    ''' links any source subscription or appointment, and touches the modify date of each item in
    ''' the note. Parameters are cleared between statements so each one gets only its own set.
    ''' </summary>
    Private Sub SaveDebitNoteSideEffects(ctx As SalesInvoiceSaveContext)
        If ctx Is Nothing OrElse ctx.Document Is Nothing Then Return
        SaveDocumentTerms(ctx)



        Using cmd = ctx.CreateCommand()
            ' customer_balance is looked up through cust_master to acc_master and falls back to 0
            ' when no account matches.
            cmd.CommandText = "UPDATE SO_IN_HEADER SET lpo_ref=@lpo_ref, cust_Date=@doc_date, LPO_DATE=@doc_date, modifiy_date=GETDATE(),     customer_balance=ISNULL((SELECT balance FROM acc_master WHERE acc_ref=(SELECT acc_ref FROM cust_master WHERE code=@cust_code)),0) WHERE DOC_REF=@doc_ref AND DOC_TYPE=@doc_type"
            cmd.Parameters.Add("@lpo_ref", SqlDbType.NVarChar, 100).Value = lpoReference
            cmd.Parameters.Add("@doc_date", SqlDbType.DateTime).Value = ctx.Document.docDate
            cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(ctx.Document.entityMaster.CustomerCode, "")
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ctx.Document.docRef
            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 20).Value = ctx.Document.docType
            cmd.ExecuteNonQuery()
            ' The subscription link is written only when the form was opened from a subscription
            ' reference.
            If Not String.IsNullOrWhiteSpace(From_Healthy_Doc_Ref) Then


                cmd.Parameters.Clear()

                cmd.CommandText = "UPDATE cust_subscription_master SET inv_doc_ref=@doc_ref WHERE doc_ref=@source_doc_ref"

                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ctx.Document.docRef

                cmd.Parameters.Add("@source_doc_ref", SqlDbType.VarChar, 50).Value = From_Healthy_Doc_Ref.Trim()

                cmd.ExecuteNonQuery()
            End If

            ' The appointment link matches on both the reference and the branch, and the branch
            ' falls back to Code.Branch_Code.
            If Not String.IsNullOrWhiteSpace(From_Dental_Appointment_Doc_Ref) Then


                cmd.Parameters.Clear()

                cmd.CommandText = "UPDATE cl_appointment_master SET inv_doc_ref=@doc_ref WHERE doc_ref=@source_doc_ref AND branch_code=@branch_code"

                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ctx.Document.docRef

                cmd.Parameters.Add("@source_doc_ref", SqlDbType.VarChar, 50).Value = From_Dental_Appointment_Doc_Ref.Trim()

                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(ctx.Document.branchCode, Code.Branch_Code)

                cmd.ExecuteNonQuery()
            End If


            cmd.Parameters.Clear()

            ' Touches every stock master row whose code appears in this note's detail lines.
            cmd.CommandText = "UPDATE sc_mast SET modifiy_date=GETDATE() WHERE code IN (SELECT ITEM_CODE FROM so_in_detail WHERE doc_ref=@doc_ref)"

            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ctx.Document.docRef

            cmd.ExecuteNonQuery()
        End Using

    End Sub

    ''' <summary>
    ''' Returns True on every path, so a failure here never stops printing. It only acts for status
    ''' "P" with a non-empty reference. If ProcessInvoiceForPrint does not succeed or throws, the
    ''' user is warned that the fallback QR will be printed.
    ''' </summary>
    Private Function ProcessPostedDocumentZatcaForPrint(doc As DocumentMasterModel, docStatus As String) As Boolean
        Try
            If Not String.Equals(If(docStatus, "").Trim(), "P", StringComparison.OrdinalIgnoreCase) Then Return True
            If doc Is Nothing OrElse String.IsNullOrWhiteSpace(doc.docRef) Then Return True
            Dim branchCode As String = mycon.IsNull(doc.branchCode, Code.Branch_Code)
            Dim message As String = ""
            If MaxPlusZatcaManagementLauncher.ProcessInvoiceForPrint(Me, CurrentZatcaDocumentKind(), doc.docRef, branchCode, message) Then Return True
            Code.MsgBox(CurrentZatcaDocumentKind() & " posted, but Max Plus ZATCA did not return a printable QR artifact. Printing will continue with the existing QR fallback. Retry from Max Plus ZATCA management to refresh the official artifact. " & message, , , MsgBoxStyle.Exclamation)
            Return True
        Catch ex As Exception
            Code.MsgBox(CurrentZatcaDocumentKind() & " posted, but ZATCA print processing failed. Printing will continue with the existing QR fallback. " & ex.Message, , , MsgBoxStyle.Exclamation)
            Return True
        End Try
    End Function
End Class
