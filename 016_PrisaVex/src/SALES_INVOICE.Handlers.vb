' Saves the invoice screen's document, in sales-invoice or credit-note mode, and keeps the
' customer fields in step with the database. btnSave_Click runs a fixed chain: the source-invoice
' check in credit-note mode, Check_Input, the Post dialog that picks the status, a credit-limit
' check for credit payment and batch validation. It then builds a DocumentMasterModel from the
' controls and saves it, and afterwards prints, reloads, refreshes balances and starts a ZATCA
' submit for posted documents. Every way of entering a customer (typing, double-click or Space
' lookup, a new or edited customer, rows copied into the grid) ends in Get_Customer_Info. That
' call stores the customer row in txt_cust_code.Tag and fills cmb_address with CustomerAddress
' objects, which GetSelectedAddress hands to the save; most handlers do nothing until Loaded is
' True.
Imports LanriDex

' The handlers of the invoice screen's controls, as frm_credit_note (the same screen) has them,
' with the customer lookup and input checks they call.
Partial Public Class SALES_INVOICE
    Inherits MyFrmStyle

    ''' <summary>
    ''' When not Nothing, Get_Customer_Info selects the address with this code after binding the
    ''' address list; Nothing keeps the combo's default pick. ClearForm resets it to Nothing.
    ''' </summary>
    Public Property selectedAddressCode As String = Nothing

    ''' <summary>
    ''' Each check below can end the click without saving, in this order: source invoice, input,
    ''' Post dialog, credit limit, batch validation. A user who cancels the Post dialog therefore
    ''' never reaches the limit check.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' In credit-note mode txtOtherRef carries the source invoice reference. When it is
            ' blank the finder is opened and this click ends, so Save must be pressed again once
            ' an invoice is picked.
            If IsCreditNoteMode() AndAlso String.IsNullOrWhiteSpace(txtOtherRef.Text) Then
                Code.MsgBox("Please, choose an invoice!", Nothing, Nothing, vbExclamation)
                FindCreditNoteSourceInvoice()
                Exit Sub
            End If

            ' A missing currency is defaulted here, before Check_Input runs and before
            ' .currencyCode reads SelectedValue below.
            If IsNothing(cmb_currency.SelectedValue) Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
            End If

            ' Check_Input shows its own message and sets focus, so this line only stops.
            If Not Check_Input() Then Exit Sub

            Dim status As String
            Dim pst As Post = New Post(doc_type)
            ' The Post dialog decides the status written to the document. status is assigned only
            ' on OK, and any other result saves nothing.
            If pst.ShowDialog() = Windows.Forms.DialogResult.OK Then
                status = pst.status
            Else
                Exit Sub
            End If

            '----------------------------------------
            '---Check on Customer Balance and Limit--
            '----------------------------------------
            If cmb_payment.SelectedValue = "0" Then
                ' Payment value "0" is the credit case, as in Check_Input and the UNEDIFACT choice
                ' below. The limit applies only when the customer row exists, its limitation_block
                ' flag is true and the status is "P".
                Dim drr = Code.Get_Customer_Info(txt_cust_code.Text)
                If Not drr Is Nothing Then
                    ' With the False fallback, a flag that cannot be read skips the check. With
                    ' the 0 fallback below, an unreadable crlimit acts as a limit of 0.
                    Dim limitCheck = ValueParse.ToBool(drr("limitation_block"), False)
                    If limitCheck Then
                        Dim custLimit = ValueParse.ToDec(drr("crlimit"), 0D)
                        Dim currentBalance = ValueParse.ToDec(drr("balance"), 0D)
                        Dim documentAdjustmentSummary =
                            DocumentAdjustmentService.CalculateSummary(documentAdjustments)
                        ' Example: balance 900, limit 1000, grid net 80 and adjustment impact 30
                        ' give 900 + 110 = 1010 > 1000, so saving is refused. A total of exactly
                        ' 1000 passes because the test is strictly greater.
                        Dim netDueImpactLc =
                            UsrDocumentTransactions2.NetAmount +
                            documentAdjustmentSummary.NetDueImpactLc
                        ' Only posting is limited; any other status from the Post dialog saves
                        ' past the limit.
                        If status = "P" Then
                            If currentBalance + netDueImpactLc > custLimit Then
                                Code.MsgBox("Credit limit exceeded. Cannot save invoice.", Nothing, Nothing, MsgBoxStyle.Critical)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
            '----------------------------------------
            '---Preparing DocumentMasterModel Object
            '----------------------------------------
            Dim trnsc As IEnumerable(Of BillTransaction) = Nothing
            ' trnsc stays Nothing when the grid has no DocumentMaster, and it is passed to the
            ' validator as it is.
            If Not UsrDocumentTransactions2.DocumentMaster Is Nothing Then trnsc = UsrDocumentTransactions2.DocumentMaster.items
            ' Batch and expiry checks run after the credit check. A failure shows the validator's
            ' message and nothing is saved.
            Dim batchValidation = BatchExpiryDocumentValidator.ValidateTransactions(trnsc, False, Nothing, Nothing)
            If Not batchValidation.Success Then
                Code.MsgBox(batchValidation.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' The customer sent with the document comes from the text boxes, not from the Tag row.
            ' It carries at most the one address selected in cmb_address.
            Dim custMst As CustomerMaster = New CustomerMaster()
            With custMst
                .Name = txt_cust_name.Text
                .CustomerCode = txt_cust_code.Text
                .Mobile = txt_mobile.Text
                Dim selectedAddress = GetSelectedAddress()
                If selectedAddress IsNot Nothing Then .Addresses.Add(selectedAddress)
            End With

            Dim md As DocumentMasterModel = New DocumentMasterModel()
            With md
                .docRef = txt_doc_ref.Text
                .docType = doc_type
                ' Check_Input has already rejected date text that Date.TryParse cannot read.
                .docDate = CDate(txt_doc_date.Text)
                .dueDate = CDate(txt_due_date.Text)
                .lpoDate = CDate(txt_lpo_date.Text)
                .entityMaster = custMst
                .currencyCode = cmb_currency.SelectedValue
                .currencyRate = GetCurrencyRateValue()
                ' A loaded document keeps its own branch, and Code.Branch_Code is used only when
                ' the form's DocumentMaster has none. InvCode below falls back the same way to the
                ' default location.
                .branchCode = mycon.IsNull(DocumentMaster.branchCode, Code.Branch_Code)
                .userID = Code.usr_id
                .status = status
                .PaymentAccRef = cmb_payment.SelectedValue
                .Remarks = txt_rmarks.Text
                .items = UsrDocumentTransactions2.DocumentMaster.items
                ' A new list is made, so later edits to documentAdjustments do not change which
                ' adjustments the saved model holds.
                .DocumentAdjustments =
                    New List(Of DocumentAdjustment)(documentAdjustments)
                .InvCode = ValueParse.ToStr(DocumentMaster.InvCode, Code.Default_Location_Code)
                ' In credit-note mode this is the source invoice reference, set by the user or by
                ' UsrDocumentTransactions2_Copy_Finished.
                .otherRef = txtOtherRef.Text.Trim()
                .PriceListCode = GetSelectedPriceListCode()
            End With

            ' Totals are applied once every field, line and adjustment is on md, before the
            ' UNEDIFACT code is set and before the save.
            ApplyInvoiceTotals(md)

            'if credit
            If cmb_payment.SelectedValue = "0" Then
                ' Credit gets the fixed code "97"; every other payment method takes the UNEDIFACT
                ' column of its own payment row.
                md.UNEDIFACT = "97"
            Else
                md.UNEDIFACT = cmb_payment.SelectedItem("UNEDIFACT")
            End If

            ' The reference is read back from md after saving, so a reference set on md during
            ' Save reaches the text box and the reload below.
            Dim res As Boolean = SalesInvoiceRepository.Save(md, True)

            If res Then
                txt_doc_ref.Text = md.docRef
                ' The order after saving matters. Printing uses the status from the Post dialog,
                ' and the reload replaces the form's model and adjustments from the database.
                ' Get_Customer_Info runs after all balances are updated, so the Tag row holds the
                ' new balance.
                Print_Invoice(status)
                LoadSalesInvoice(txt_doc_ref.Text)
                Code.update_all_customer_balance()
                Get_Customer_Info(txt_cust_code.Text, True)
                ' The submit runs last and catches its own errors, so a failure to start it leaves
                ' the saved document as it is.
                StartPostedDocumentZatcaSubmit(md, status)
            Else
                Code.MsgBox("Failed to save invoice", Nothing, Nothing, vbCritical)
            End If

        Catch ex As Exception
            Code.MsgBox("btnsave failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a ZATCA submit only for a posted document: the status must be "P" after trimming, in
    ''' any letter case, with Nothing treated as empty, and docRef must be non-blank. The badge
    ''' field is passed in and replaced by the returned badge, so one badge is kept across saves and
    ''' handed to the interactive submit.
    ''' </summary>
    Private Sub StartPostedDocumentZatcaSubmit(ByVal doc As DocumentMasterModel, ByVal docStatus As String)
        Try
            If Not String.Equals(If(docStatus, "").Trim(), "P", StringComparison.OrdinalIgnoreCase) Then Exit Sub
            If doc Is Nothing OrElse String.IsNullOrWhiteSpace(doc.docRef) Then Exit Sub

            ' Same branch fallback as the save: the document's branch, or Code.Branch_Code when it
            ' has none.
            Dim branchCode As String = mycon.IsNull(doc.branchCode, Code.Branch_Code)
            salesInvoiceZatcaStatusBadge = MaxPlusZatcaManagementLauncher.CreateToolStripSubmitStatusBadge(Me, ToolStrip1, ZatcaDocumentKind(), doc.docRef, branchCode, salesInvoiceZatcaStatusBadge)

            MaxPlusZatcaManagementLauncher.StartInteractiveSubmit(Me, ZatcaDocumentKind(), doc.docRef, branchCode, Nothing, Nothing, Nothing, salesInvoiceZatcaStatusBadge)
        Catch ex As Exception
            Code.MsgBox(ZatcaDocumentKind() & " posted, but ZATCA submit could not start: " & ex.Message, Nothing, Nothing, vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' The form posts credit notes in credit-note mode and sales invoices otherwise.
    ''' </summary>
    Private Function ZatcaDocumentKind() As String
        Return If(IsCreditNoteMode(), "Credit Note", "Sales Invoice")
    End Function

    ''' <summary>
    ''' Returns True only when cust_master has a row for the trimmed code with a non-null name, and
    ''' then leaves that name in Code.supp_name for txt_cust_code_Validated to read. Blank input
    ''' returns False without touching the database. A missing connection or an error also returns
    ''' False, the error after a message.
    ''' </summary>
    Public Function checkcus(ByVal Ent_Val As String) As Boolean
        Dim portName As String = "checkcus"
        Try
            If String.IsNullOrWhiteSpace(Ent_Val) Then Return False

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then
                    Return False
                End If

                ' ExecuteScalar gives Nothing when no row matches and DBNull when the name column
                ' is null; both count as not found.
                Dim sqlcommnd As String = "SELECT TOP 1 name FROM cust_master WHERE code=@code"

                Using cmd As New SqlCommand(sqlcommnd, con)
                    cmd.CommandTimeout = 0 ' بدون Timeout

                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = Ent_Val.Trim()

                    Dim result As Object = cmd.ExecuteScalar()

                    If result Is Nothing OrElse result Is DBNull.Value Then
                        Return False
                    Else
                        ' Name found, keep it and proceed
                        Code.supp_name = Convert.ToString(result)
                        Return True
                    End If
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox(portName & " " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs when focus leaves the code box. An unknown code clears the code and name and refocuses
    ''' the box. Clearing the code also fires txt_cust_code_TextChanged, which resets the currency
    ''' and disables the edit link.
    ''' </summary>
    Private Sub txt_cust_code_Validated(sender As Object, e As EventArgs) Handles txt_cust_code.Validated
        Dim portName As String = "txt_cust_code_Validated"

        Try
            If Loaded = False Then Exit Sub

            Dim custCode As String = txt_cust_code.Text.Trim()
            If custCode = "" Then Exit Sub

            If Not checkcus(custCode) Then
                Code.MsgBox("Wrong Customer Number", Nothing, Nothing, vbCritical)
                txt_cust_code.Clear()
                txt_cust_code.Focus()
                txt_cust_name.Clear()
            Else
                ' supp_name was just set by checkcus; Get_Customer_Info then refills name, mobile
                ' and price list from the full row.
                txt_cust_name.Text = Code.supp_name
                Get_Customer_Info(custCode, True)
            End If

        Catch ex As Exception
            Code.MsgBox(portName & " " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Checks only that the code exists. Unlike checkcus, it does not trim the code, does not need
    ''' a name and writes no shared value. Check_Input relies on it.
    ''' </summary>
    Private Function ValidateCustomerCode(ByVal customerCode As String) As Boolean
        Try
            If String.IsNullOrWhiteSpace(customerCode) Then Return False


            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return False

                Using cmd As New SqlCommand("SELECT 1 FROM cust_master WITH (NOLOCK) WHERE code = @code", con)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = customerCode

                    Dim exists = cmd.ExecuteScalar()
                    ' SELECT 1 returns 1 for a match and ExecuteScalar returns Nothing when there
                    ' is none, so only the Nothing test is needed.
                    Return exists IsNot Nothing
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("ValidateCustomerCode failed: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The address combo and the Tag are cleared first, so an unknown code, a failed connection or
    ''' an error leaves both empty and returns False. On success the Tag holds the first customer
    ''' row, whose acc_ref the customer report link reads.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, Optional refill As Boolean = False) As Boolean
        Try
            ' Reset address and customer tag
            cmb_address.DataSource = Nothing
            txt_cust_code.Tag = Nothing

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return False

                ' Returns two result sets: the customer with its balance taken from acc_master
                ' through acc_ref, then those of the customer's addresses that have an address
                ' code. A numeric city is shown by its cityEnName from sysCityMaster. Example:
                ' address_name "Office", city "Y", block 5, road 10, building 20 gives "OFFICE Y -
                ' BLOCK 5 - ROAD 10 - BUILDING 20".
                Dim sql As String =
                "SELECT c.*,
        (SELECT balance FROM acc_master WITH (NOLOCK)
         WHERE acc_master.acc_ref = c.acc_ref) AS balance
 FROM cust_master c WITH (NOLOCK)
 WHERE c.code = @code;

 SELECT a.*,
        UPPER(
            ISNULL(a.address_name,'') + ' ' +
            CASE 
              WHEN ISNUMERIC(a.city) = 1 THEN 
                 (SELECT cityEnName FROM sysCityMaster WHERE cityID = CAST(a.city AS INT))
              ELSE ISNULL(a.city,'')
            END +
            ' - Block ' + ISNULL(a.block,'') +
            ' - Road ' + ISNULL(a.road,'') +
            ' - Building ' + ISNULL(a.building,'')
        ) AS full_address2
 FROM cust_address_master a WITH (NOLOCK)
 WHERE a.cust_code = @code AND a.address_code IS NOT NULL;"

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = codee

                    Dim ds As New DataSet()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using

                    ' With no customer row, this returns False and the Tag and addresses stay
                    ' cleared.
                    If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return False

                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    txt_cust_code.Tag = dr

                    ' Refill customer info if needed
                    If refill Then
                        txt_mobile.Text = mycon.IsNull(dr("mobile"), "")
                        txt_cust_name.Text = mycon.IsNull(dr("name"), "")
                        ' A null price_list selects the default price list code in the grid's
                        ' price list combo.
                        UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue =
                        mycon.IsNull(dr("price_list"), Code.Default_Price_List_code)
                    End If

                    ' Load addresses
                    If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                        ' Each address row becomes a CustomerAddress, so the combo item itself can
                        ' be handed to the save through GetSelectedAddress.
                        Dim addressList As New List(Of CustomerMaster.CustomerAddress)

                        For Each addrRow As DataRow In ds.Tables(1).Rows
                            Dim addr As New CustomerMaster.CustomerAddress() With {
                            .CustomerCode = codee,
                            .AddressCode = mycon.IsNull(addrRow("address_code"), ""),
                            .AddressName = mycon.IsNull(addrRow("address_name"), ""),
                            .City = mycon.IsNull(addrRow("city"), ""),
                            .Block = mycon.IsNull(addrRow("block"), ""),
                            .Road = mycon.IsNull(addrRow("road"), ""),
                            .Building = mycon.IsNull(addrRow("building"), ""),
                            .Flat = mycon.IsNull(addrRow("flat"), ""),
                            .Floor = mycon.IsNull(addrRow("floor"), ""),
                            .Note = mycon.IsNull(addrRow("note"), ""),
                            .CountryCode = mycon.IsNull(addrRow("CountryCode"), ""),
                            .FullAddress = mycon.IsNull(addrRow("full_address2"), ""),
                            .GoogleMapAddress = mycon.IsNull(addrRow("google_map_address"), "")
                        }
                            addressList.Add(addr)
                        Next

                        cmb_address.DataSource = addressList
                        cmb_address.DisplayMember = "FullAddress"
                        cmb_address.ValueMember = "AddressCode"

                        ' Restores an earlier chosen address by its code; without one, the combo
                        ' keeps the selection that binding gave it.
                        If selectedAddressCode IsNot Nothing Then
                            cmb_address.SelectedValue = selectedAddressCode
                        End If
                    End If

                    Return True
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Get_Customer_Info failed: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' TryCast gives Nothing when no address is selected, including for a customer with no address
    ''' rows, and the document is then saved without an address.
    ''' </summary>
    Private Function GetSelectedAddress() As CustomerMaster.CustomerAddress
        Return TryCast(cmb_address.SelectedItem, CustomerMaster.CustomerAddress)
    End Function

    ''' <summary>
    ''' Fires on every change, including each keystroke. It clears name and mobile, puts the
    ''' currency back to the default and recomputes the rate, then loads the customer with refill. A
    ''' partial code finds no row, so the addresses stay empty until the code is complete.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        If Loaded = False Then Exit Sub

        Try
            Dim custCode As String = txt_cust_code.Text.Trim()

            txt_cust_name.Clear()
            txt_mobile.Clear()

            cmb_currency.SelectedValue = Code.Default_Currency_Code
            SetCurrencyRateFromSelectedCurrency()

            If custCode.Length > 0 Then
                Get_Customer_Info(custCode, True)
                ' The edit link depends only on whether the box has text, not on whether the
                ' customer was found.
                lbl_edit_customer.Enabled = True
            Else
                lbl_edit_customer.Enabled = False
            End If

        Catch ex As Exception
            Code.MsgBox("Customer code change failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try
    End Sub

    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If Loaded = False Then Exit Sub
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Opens the customer list; on OK the chosen code and name go into the boxes, and null cells
    ''' become empty text. Setting the code also fires txt_cust_code_TextChanged. Get_Customer_Info
    ''' is then called on OK and on cancel alike, with whatever code the box holds.
    ''' btnFindEntity_Click reuses this handler.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cust_code.DoubleClick
        Dim open As Cus_List_Help = New Cus_List_Help
        open.Backoffice_mode = True
        open.BringToFront()

        If open.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(open.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(open.Selected_Customer.Cells("name").Value, "")
        End If

        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' Space opens the same customer list as a double-click, and the customer is loaded afterwards
    ''' whether or not one was chosen.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_cust_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Space

                Dim open As Cus_List_Help = New Cus_List_Help
                open.Backoffice_mode = True
                open.BringToFront()

                If open.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    txt_cust_code.Text = open.Selected_Customer.Cells("code").Value
                    txt_cust_name.Text = open.Selected_Customer.Cells("name").Value
                End If
                Get_Customer_Info(txt_cust_code.Text, True)
        End Select
    End Sub

    ''' <summary>
    ''' Checks run in this order and stop at the first failure, which shows a message, usually
    ''' focuses the field and returns False: payment method, cash customer on credit, customer
    ''' exists, all three dates parse, due date not before document date, at least one line. Errors
    ''' also return False.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try
            '---------------------------------------------
            '---Check on payment mode not to be null ----
            '---------------------------------------------
            If cmb_payment.SelectedValue Is Nothing OrElse IsDBNull(cmb_payment.SelectedValue) Then
                Code.MsgBox("Please choose payment method!", Nothing, Nothing, MsgBoxStyle.Critical)
                cmb_payment.Focus()
                Return False
            End If

            '-------------------------------------------
            '---Check on Customer not to be cash customer
            '-------------------------------------------
            Dim paymentStr As String = cmb_payment.SelectedValue.ToString()

            If paymentStr = "0" Then
                ' Credit payment ("0") is refused for the customer whose code equals the CASH_CUS
                ' system parameter; the code is trimmed before the comparison.
                If txt_cust_code.Text.Trim() = Code.get_system_parameter_value("CASH_CUS") Then
                    Code.MsgBox("Cannot continue credit invoice with cash customer!", Nothing, Nothing, MsgBoxStyle.Critical)
                    Return False
                End If
            End If

            '----------------------------------------
            '---Check on Customer Code 
            '----------------------------------------
            If Not ValidateCustomerCode(txt_cust_code.Text) Then
                Code.MsgBox("Invalid customer code.", Nothing, Nothing, vbCritical)
                txt_cust_code.Focus()
                Return False
            End If

            '----------------------------------------
            '---Check on document Date
            '----------------------------------------
            Dim docDate As Date
            If Not Date.TryParse(txt_doc_date.Text, docDate) Then
                Code.MsgBox("Invalid document date.", Nothing, Nothing, vbCritical)
                txt_doc_date.Focus()
                Return False
            End If

            Dim dueDate As Date
            If Not Date.TryParse(txt_due_date.Text, dueDate) Then
                Code.MsgBox("Invalid due date.", Nothing, Nothing, vbCritical)
                txt_due_date.Focus()
                Return False
            End If
            Dim lpoDate As Date
            If Not Date.TryParse(txt_lpo_date.Text, lpoDate) Then
                Code.MsgBox("Invalid LPO date.", Nothing, Nothing, vbCritical)
                txt_lpo_date.Focus()
                Return False
            End If
            ' Example: a document date of the 10th with a due date of the 9th is refused; the same
            ' day passes. The LPO date only has to parse.
            If dueDate < docDate Then
                Code.MsgBox("Due date cannot be earlier than document date.", Nothing, Nothing, vbCritical)
                txt_due_date.Focus()
                Return False
            End If

            '----------------------------------------
            '---Check document details
            '----------------------------------------
            If Not HasInvoiceLines() Then
                Code.MsgBox("Please add at least one invoice item.", Nothing, Nothing, vbCritical)
                UsrDocumentTransactions2.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            Code.MsgBox("Check_Input failed: " & ex.Message, Nothing, Nothing, vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The voucher form is shown before txt_customer is filled, so its load code runs before the
    ''' customer code is there.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim frm As New frm_receipt_voucher
        frm.Show()
        frm.txt_customer.Text = txt_cust_code.Text

    End Sub

    ''' <summary>
    ''' Opens the account journal summary for this customer. acc_ref comes from the Tag row only
    ''' when Get_Customer_Info stored one; otherwise Load_report gets whatever text the report's
    ''' acc_ref box already holds. Any error is swallowed with no message.
    ''' </summary>
    Private Sub lbl_customer_report_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        Try
            Dim ck As New frm_account_journal_summary_report
            ck.txt_code.Text = txt_cust_code.Text
            ck.txt_name.Text = txt_cust_name.Text
            If Not IsNothing(txt_cust_code.Tag) Then
                ck.txt_acc_ref.Text = txt_cust_code.Tag("acc_ref")
            End If
            ck.Show()
            ck.Load_report(ck.txt_acc_ref.Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the customer form modally. If it closes with a code in its code box, that customer
    ''' becomes the invoice customer. Setting the text already fires txt_cust_code_TextChanged, and
    ''' the customer is loaded once more here.
    ''' </summary>
    Private Sub lbl_add_new_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked

        Dim li_cust As New Cust
        li_cust.Load_From_Another = True
        li_cust.Load_From_Another_Clear = True
        li_cust.ShowDialog()
        If li_cust.txt_code.Text <> "" Then
            txt_cust_code.Text = li_cust.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text, True)
        End If

    End Sub

    ''' <summary>
    ''' The cash customer (CASH_CUS parameter) cannot be edited here. The edit form is modeless:
    ''' Shown loads its data once it is visible. FormClosed reloads this form's customer using the
    ''' code in txt_cust_code at closing time, which may differ from the one edited.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If txt_cust_code.Text <> Code.get_system_parameter_value("CASH_CUS") Then
            Dim li_cust As New Cust
            li_cust.Load_From_Another = True
            li_cust.txt_code.Text = txt_cust_code.Text
            AddHandler li_cust.FormClosed, Sub() Get_Customer_Info(txt_cust_code.Text, True)
            AddHandler li_cust.Shown, Sub()
                                          li_cust.Load_Customer_Data(txt_cust_code.Text)
                                      End Sub
            li_cust.Show()

        Else
            Code.MsgBox("can not edit cash customer information!", MsgBoxStyle.Critical, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Loads a document picked in frm_find_document for this doc_type. Each missing piece (no grid,
    ''' no selected row, no "Doc Ref" column, blank reference) ends the click quietly. With Re_Open
    ''' set, the loaded document is passed to DocumentDeleteRepository.Delete while its data stay on
    ''' the form. Save is then enabled again whatever the delete result.
    ''' </summary>
    Private Sub btnFindDocument_Click(sender As Object, e As EventArgs) Handles btnFindDocument.Click
        Try
            Using frm As New frm_find_document

                frm.doc_type = doc_type
                Dim dr As DialogResult = frm.ShowDialog()

                If dr = DialogResult.OK Then
                    If frm.DataGridView1 Is Nothing Then Exit Sub

                    If frm.DataGridView1.SelectedRows.Count = 0 Then Exit Sub

                    If Not frm.DataGridView1.Columns.Contains("Doc Ref") Then Exit Sub
                    Dim docRef As String = mycon.IsNull(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value, "").ToString()

                    If String.IsNullOrWhiteSpace(docRef) Then Exit Sub

                    ' When the form is loaded, ClearForm runs first, so no earlier customer or
                    ' addresses remain when the picked document loads.
                    ClearForm()
                    LoadSalesInvoice(docRef)

                    If frm.Re_Open Then

                        If Not IsNothing(DocumentMaster) Then
                            Using con As SqlConnection = Code.GetConnection(60)
                                If con Is Nothing Then Exit Sub
                                Dim result As SaveDocumentResult =
                                    DocumentDeleteRepository.Delete(con, DocumentMaster, Code.usr_id, Code.Business_type, False)
                                If Not result.Result Then
                                    Code.MsgBox(result.Message, Nothing, Nothing, vbCritical)
                                End If
                                btnSave.Enabled = True
                                ApplySalesInvoiceActionPermissions()
                            End Using
                        End If
                    End If
                End If

            End Using

        Catch ex As Exception
            Code.MsgBox("Button9_Click failed: " & ex.Message, Nothing, Nothing, vbCritical)
        End Try

    End Sub

    Private Sub btn_print_thermall_Click(sender As Object, e As EventArgs) Handles btn_print_thermall.Click
        Code.PrintInvoice(txt_doc_ref.Text)
    End Sub

    Private Sub btn_find_invoice_Click(sender As Object, e As EventArgs) Handles btn_find_invoice.Click
        FindCreditNoteSourceInvoice()
    End Sub

    ''' <summary>
    ''' Runs after the grid copies rows from another document. In credit-note mode, the first source
    ''' row's doc_ref becomes the source invoice reference that btnSave_Click requires. A customer
    ''' already entered is kept; only a blank customer box is filled from the first row's cust_code
    ''' and loaded. Failures go to the event log, not a message box.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_Copy_Finished(ByVal From_Doc As DataTable, ByVal Copied_Rows As List(Of DataRow)) Handles UsrDocumentTransactions2.Copy_Finished
        Try
            If IsCreditNoteMode() Then
                If From_Doc Is Nothing OrElse From_Doc.Rows.Count = 0 Then Exit Sub

                If From_Doc.Columns.Contains("doc_ref") Then
                    ' Convert.ToString turns DBNull into an empty string, so a null doc_ref leaves
                    ' txtOtherRef unchanged.
                    Dim srcInvNo As String = Convert.ToString(From_Doc.Rows(0)("doc_ref")).Trim()
                    If Not String.IsNullOrWhiteSpace(srcInvNo) Then
                        txtOtherRef.Text = srcInvNo
                    End If
                End If
            End If

            If String.IsNullOrWhiteSpace(txt_cust_code.Text) Then
                If From_Doc Is Nothing OrElse From_Doc.Rows.Count = 0 Then Exit Sub
                If Not From_Doc.Columns.Contains("cust_code") Then Exit Sub

                Dim custCode As String = Convert.ToString(From_Doc.Rows(0)("cust_code")).Trim()
                If String.IsNullOrWhiteSpace(custCode) Then Exit Sub

                txt_cust_code.Text = custCode
                Get_Customer_Info(custCode, True)
            End If
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("UsrDocumentTransactions2_Copy_Finished failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
    End Sub

    Private Sub UsrDocumentTransactions2_Load(sender As Object, e As EventArgs) Handles UsrDocumentTransactions2.Load

    End Sub
End Class
