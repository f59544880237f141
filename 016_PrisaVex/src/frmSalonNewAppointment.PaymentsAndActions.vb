' Handles saving, invoicing, payment posting and the action buttons of a salon appointment form.
' btnCreateInvoice_Click first commits the appointment through SaveAppointment in its own
' transaction. It then shows the multi-payment screen, turns the dialog result into a status and
' hands that status to the invoice-and-payments commit. ProcessInvoicePayments_InTran works inside
' a caller's open command and transaction: it replaces the invoice's payment rows (one per row
' through Add_Payment) and posts one journal built from the sales, VAT, insurance and payment
' lines. Shared state is the first Posmaster row of Code.PosDataSet, Code.Branch_Code and
' Code.usr_id, and the invoice reference kept in btnInvocie.Tag.
Imports System.Data.SqlClient
Imports LanriDex
Imports LanriDex.Accounts
Imports GreenTechPrint

Partial Public Class frmSalonNewAppointment
    Inherits MyFrmStyle

    ''' <summary>
    ''' Processes invoice payments within an existing transaction.
    ''' </summary>
    Private Function ProcessInvoicePayments_InTran(cmd As SqlClient.SqlCommand,
                                                  doc_ref As String,
                                                  doc_date As Date,
                                                  frm_payment As frm_multi_payment_screen,
                                                  doc_status As String) As Boolean
        ' Every exception is reported and turned into False; the function never commits or rolls
        ' back, so the caller decides what happens to the transaction.
        Try
            ' The command must already sit on an open connection, because cmd.Transaction is
            ' handed to every helper so all writes join the caller's transaction.
            If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse cmd.Connection.State <> ConnectionState.Open Then
                Return False
            End If

            ' Only status "P" writes payment rows and journal lines; the check trims and ignores
            ' case, and a null status becomes "" through the & "". Any other status, such as "O",
            ' returns True with nothing written.
            If Not String.Equals((doc_status & "").Trim(), "P", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If

            ' Without a payment screen there is nothing to post, and that counts as success.
            If frm_payment Is Nothing Then
                Return True
            End If

            ' Zero removes the time limit for this command and for every statement run through it
            ' below, Add_Payment included.
            cmd.CommandTimeout = 0

            ' The first Posmaster row supplies the sales and VAT accounts, so posting stops with a
            ' message if it is absent.
            If Code.PosDataSet Is Nothing OrElse
               Not Code.PosDataSet.Tables.Contains("Posmaster") OrElse
               Code.PosDataSet.Tables("Posmaster").Rows.Count = 0 Then
                Code.MsgBox("POS account setup could not be loaded. Please reopen the appointment form and verify POS settings.", , , MsgBoxStyle.Critical)
                Return False
            End If

            If frm_payment.dt_payment Is Nothing OrElse frm_payment.dt_payment.Tables.Count = 0 Then
                Code.MsgBox("Payment methods could not be loaded. Please reopen the payment window and try again.", , , MsgBoxStyle.Critical)
                Return False
            End If

            ' The Posmaster column is preferred; the system parameter is the replacement given to
            ' mycon.IsNull for a null column.
            Dim sales_acc_ref As String = mycon.IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("sales_acc_ref"), Code.get_system_parameter_value("Sales_Acc_ref")).ToString()
            Dim vat_acc_ref As String = mycon.IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("pos_vat_acc_ref"), Code.get_system_parameter_value("pos_vat_Acc_ref")).ToString()

            ' Val reads digits up to the first character it cannot use and gives 0 for empty text,
            ' so "115.50" yields 115.5 and a blank box yields 0.
            Dim amt As Decimal = CDec(Val(txtAmount.Text))
            Dim net_amt As Decimal = CDec(Val(txtNetInvoice.Text))
            Dim vat_amt As Decimal = CDec(Val(txtVatAmt.Text))

            ' A sales account is always required, while a VAT account is required only when there
            ' is VAT to post.
            If String.IsNullOrWhiteSpace(sales_acc_ref) Then
                Code.MsgBox("Sales account is not configured for this POS. Please set sales account before posting salon invoices.", , , MsgBoxStyle.Critical)
                Return False
            End If

            If vat_amt <> 0D AndAlso String.IsNullOrWhiteSpace(vat_acc_ref) Then
                Code.MsgBox("VAT account is not configured for this POS. Please set VAT account before posting salon invoices.", , , MsgBoxStyle.Critical)
                Return False
            End If

            ' Deleting this invoice's payment rows first means a repost replaces them instead of
            ' adding duplicates. Any False returned after this point leaves the delete inside the
            ' caller's transaction, so that transaction has to be rolled back to keep the old
            ' rows.
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = "DELETE FROM cl_sales_invoice_payment  WHERE doc_ref=@doc_ref AND branch_code=@branch_code;"
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
            cmd.ExecuteNonQuery()

            ' Draft insurance data for the invoice is cleared in the same transaction before any
            ' new claim is saved.
            InsuranceService.ClearDraftInsuranceForInvoice(doc_ref, Code.Branch_Code, "Salon", cmd.Connection, cmd.Transaction)

            ' Credits are negative and debits positive in the entries below. With txtAmount 100
            ' and VAT 15, the sales line is -100 and the VAT line -15, and the insurance and
            ' payment lines add positive amounts.
            Dim new_trans As New DoubleEntery() With {
                .tran_ref = 0,
                .tran_date = doc_date,
                .Description = "Sales Invoice Payment",
                .from_doc_ref = doc_ref,
                .from_doc_type = "IN",
                .sub_code = txtCustomerCode.Text,
                .sub_name = txtCusomerName.Text,
                .Enteries = New List(Of AccountEntery)
            }

            ' The sales line is always added, so the entry list is never empty once this runs.
            new_trans.Enteries.Add(New AccountEntery() With {
                .acc_ref = sales_acc_ref,
                .amt = amt * -1,
                .curr_code = Code.Default_Currency_Code,
                .descr = "Sales Invoice Payment : " & doc_ref,
                .rate = 1,
                .tran_id = 0,
                .user_id = Code.usr_id
            })

            If vat_amt <> 0D Then
                new_trans.Enteries.Add(New AccountEntery() With {
                    .acc_ref = vat_acc_ref,
                    .amt = vat_amt * -1,
                    .curr_code = Code.Default_Currency_Code,
                    .descr = "Sales Invoice VAT : " & doc_ref,
                    .rate = 1,
                    .tran_id = 0,
                    .user_id = Code.usr_id
                })
            End If

            ' The insurance path runs only when the combo's SelectedValue is numeric and above
            ' zero; anything else leaves the id at 0.
            Dim insurance_company_id As Integer = 0
            If frm_payment.cmb_insurance.SelectedValue IsNot Nothing AndAlso
               IsNumeric(frm_payment.cmb_insurance.SelectedValue) Then
                insurance_company_id = CInt(frm_payment.cmb_insurance.SelectedValue)
            End If

            If insurance_company_id > 0 Then
                Dim ins_deduct_amt As Decimal = ParseDecSafe(frm_payment.txt_deduct_amt.Text)
                Dim ins_deduct_perc As Decimal = frm_payment.num_deduct_perc.Value
                Dim ins_serv_amt As Decimal = ParseDecSafe(frm_payment.txt_insurance_amt.Text)

                ' A claim and an insurance payment line are created only when a positive insurance
                ' amount was entered.
                If ins_serv_amt > 0D Then
                    Dim insurance_company As InsuranceService.InsuranceCompanyInfo =
                        InsuranceService.GetCompany(insurance_company_id, cmd.Connection, cmd.Transaction)
                    ' The company needs both a receivable account and a customer code; without
                    ' them the function returns False before any insurance rows are written.
                    If insurance_company Is Nothing OrElse
                       String.IsNullOrWhiteSpace(insurance_company.AccountRef) OrElse
                       String.IsNullOrWhiteSpace(insurance_company.CustomerCode) Then
                        Code.MsgBox("Selected insurance company must have linked customer and receivable account before posting.",
                                    , , MsgBoxStyle.Critical)
                        Return False
                    End If

                    ' The claim is saved as Draft. The patient share is clamped at zero: with a
                    ' net of 100 and insurance of 70 it is 30, and with insurance of 120 it is 0.
                    InsuranceService.SaveInvoiceInsuranceClaim(New InsuranceService.ClaimInput() With {
                        .SourceDocType = "Salon",
                        .DocRef = doc_ref,
                        .BranchCode = Code.Branch_Code,
                        .InvoiceDate = doc_date,
                        .InsuranceCompanyId = insurance_company_id,
                        .InsuranceCustomerCode = insurance_company.CustomerCode,
                        .PatientCustomerCode = txtCustomerCode.Text,
                        .AccountRef = insurance_company.AccountRef,
                        .TotalInvoiceAmount = net_amt,
                        .InsuranceAmount = ins_serv_amt,
                        .PatientAmount = Math.Max(0D, net_amt - ins_serv_amt),
                        .DeductAmount = ins_deduct_amt,
                        .DeductPercentage = ins_deduct_perc,
                        .Status = "Draft",
                        .UserId = Code.usr_id
                    }, cmd.Connection, cmd.Transaction)

                    ' Populate cl_sales_invoice_payment for insurance row before posting
                    Add_Payment(cmd, doc_ref, Code.Branch_Code, Convert.ToDouble(ins_serv_amt), insurance_company_id.ToString(),
                                "Insurance", insurance_company.AccountRef, "", DBNull.Value,
                                insurance_company.EnglishName, Code.Default_Currency_Code,
                                doc_date.ToString("yyyy-MM-dd"))

                    ' The insurance receivable is debited with the insured amount, as one positive
                    ' line alongside the payment-method lines.
                    new_trans.Enteries.Add(New AccountEntery() With {
                        .acc_ref = insurance_company.AccountRef,
                        .amt = ins_serv_amt,
                        .curr_code = Code.Default_Currency_Code,
                        .descr = "Sales Invoice Insurance : " & insurance_company.EnglishName,
                        .rate = 1,
                        .tran_id = 0,
                        .user_id = Code.usr_id
                    })
                End If
            End If

            ' Only rows with a nonzero amount are processed. Each one is checked for an account,
            ' stored as a payment row and added as a positive debit line, so a negative amount
            ' becomes a negative line.
            For Each rw As DataRow In frm_payment.dt_payment.Tables(0).Select("amount<>0")
                Dim pay_amt As Decimal = CDec(mycon.IsNull(rw("amount"), Decimal.Zero))
                Dim pay_code As String = rw("code").ToString()
                Dim pay_class As String = rw("acc_class").ToString()

                Dim payment_acc_ref As String = rw("acc_ref").ToString()
                If pay_amt <> 0D AndAlso String.IsNullOrWhiteSpace(payment_acc_ref) Then
                    Code.MsgBox("Payment account is missing for payment method: " & pay_class,
                                , , MsgBoxStyle.Critical)
                    Return False
                End If
                ' The cheque date is passed as an Object so Add_Payment can store null for
                ' non-dates, and the Decimal amount is converted to fit Add_Payment's Double
                ' parameter.
                Add_Payment(cmd, doc_ref, Code.Branch_Code, Convert.ToDouble(pay_amt), pay_code, pay_class, payment_acc_ref,
                            mycon.IsNull(rw("cheque_ref"), "").ToString(), mycon.IsNull(rw("cheque_date"), ""),
                            mycon.IsNull(rw("bank_name"), "").ToString(), Code.Default_Currency_Code,
                            doc_date.ToString("yyyy-MM-dd"))

                new_trans.Enteries.Add(New AccountEntery() With {
                    .acc_ref = payment_acc_ref,
                    .amt = pay_amt,
                    .curr_code = Code.Default_Currency_Code,
                    .descr = "Sales Invoice Payment : " & pay_class,
                    .rate = 1,
                    .tran_id = 0,
                    .user_id = Code.usr_id
                })
            Next

            If new_trans.Enteries Is Nothing OrElse new_trans.Enteries.Count = 0 Then
                Return True
            End If

            ' The journal is posted on the same connection and transaction. On failure, the
            ' message comes from Transactions.GetLastFailureMessage, with the given text as its
            ' fallback.
            If Not Transactions.Update_Tran(new_trans, cmd.Connection, cmd.Transaction, Code.usr_id, Code.Default_Currency_Code, Transactions.EnteryMode.NormalEntery) Then
                Code.MsgBox(LanriDex.Accounts.Transactions.GetLastFailureMessage("Failed to post accounting entries for invoice: " & doc_ref),
                            , , MsgBoxStyle.Critical)
                Return False
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox("ProcessInvoicePayments_InTran failed: " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one payment row through the caller's command, so it runs inside whatever transaction
    ''' that command carries. The parameters are cleared first because the same command is reused
    ''' for every statement. The user and POS come from Code.usr_id and Code.pos_id, and errors are
    ''' rethrown for the caller's handler.
    ''' </summary>
    Public Sub Add_Payment(cmd As SqlClient.SqlCommand,
                     doc_ref As String,
                     branch_code As String,
                     amount As Double,
                     payment_code As String,
                     payment_class As String,
                     payment_acc_ref As String,
                     cheque_ref As String,
                     cheque_date As Object,
                     bank_name As String,
                     tran_type As String,
                     doc_date As String)
        Try
            Dim str As String = "insert into  cl_sales_invoice_payment (doc_ref, branch_code,amount, payment_code, payment_class, payment_acc_ref, cheque_ref, cheque_date, bank_name, tran_type, user_code, pos_id,doc_date) values (@doc_ref, @branch_code,@amount, @payment_code,@payment_class, @payment_acc_ref, @cheque_ref, @cheque_date, @bank_name, @tran_type, @user_code, @pos_id,@doc_date) ;"
            cmd.Parameters.Clear()
            cmd.CommandText = str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@branch_code", branch_code)
            cmd.Parameters.AddWithValue("@amount", amount)
            cmd.Parameters.AddWithValue("@payment_code", payment_code)
            cmd.Parameters.AddWithValue("@payment_class", payment_class)
            cmd.Parameters.AddWithValue("@payment_acc_ref", payment_acc_ref)
            cmd.Parameters.AddWithValue("@cheque_ref", cheque_ref)
            ' IsDate is false for "", DBNull or unparsable text, so in those cases the cheque date
            ' column is stored as null.
            If Not IsDate(cheque_date) Then
                cheque_date = DBNull.Value
            End If
            cmd.Parameters.AddWithValue("@cheque_date", cheque_date)
            cmd.Parameters.AddWithValue("@bank_name", bank_name)
            cmd.Parameters.AddWithValue("@user_code", Code.usr_id)
            cmd.Parameters.AddWithValue("@tran_type", tran_type)
            cmd.Parameters.AddWithValue("@pos_id", Code.pos_id)
            cmd.Parameters.AddWithValue("@doc_date", doc_date)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The appointment is committed before the payment screen opens. Cancelling that screen
    ''' therefore leaves the saved appointment in place with no invoice.
    ''' </summary>
    Private Sub btnCreateInvoice_Click(sender As System.Object, e As System.EventArgs)
        Try
            If SaveAppointment() Then
                Dim status As String
                Dim p_screen As New frm_multi_payment_screen()
                p_screen.txt_must_pay.Text = txtNetInvoice.Text
                p_screen.Customer_acc_ref = Nothing
                ' When the Tag holds the customer's DataRow, its acc_ref is passed to the payment
                ' screen; otherwise the screen gets Nothing.
                If IsNothing(txtCustomerCode.Tag) = False AndAlso TypeOf txtCustomerCode.Tag Is DataRow Then
                    p_screen.Customer_acc_ref = mycon.IsNull(txtCustomerCode.Tag!acc_ref, "").ToString
                End If

                ' Users without the post-sales-invoice right get a disabled Save & Print button on
                ' the payment screen.
                If Not Code.GetRights(Code.Rights.post_salesinv, False) Then
                    p_screen.btn_save_print.Enabled = False
                    status = "O"
                Else
                    status = "P"
                End If

                ' OK posts the invoice as "P" and Retry keeps it open as "O". Any other result
                ' leaves without creating an invoice.
                Select Case p_screen.ShowDialog
                    Case Windows.Forms.DialogResult.OK
                        status = "P"
                    Case Windows.Forms.DialogResult.Retry
                        status = "O"
                    Case Else
                        Exit Sub
                End Select

                Dim ok As Boolean = CreateAppointmentInvoiceWithPaymentsSingleCommit(status, p_screen)

                If Not ok Then
                    Code.MsgBox("btnCreateInvoice_Click: commit failed.", MsgBoxStyle.Critical, "btnCreateInvoice_Click")
                    Exit Sub
                End If

                ' The invoice reference is read from btnInvocie.Tag; a Nothing Tag throws here and
                ' is reported by the outer Catch.
                CapturePostedSalonInvoice(btnInvocie.Tag.ToString(), status, Code.Branch_Code)
                Code.PrintInvoice(btnInvocie.Tag.ToString)
                DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            Code.MsgBox("btnCreateInvoice_Click: " & ex.Message, MsgBoxStyle.Critical, "btnCreateInvoice_Click")
        End Try
    End Sub

    Private Sub btnFindCustomer_Click_1(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Returns True only after the customer, the appointment header and its services are all
    ''' committed in one transaction. A False step or an exception rolls everything back.
    ''' </summary>
    Public Function SaveAppointment() As Boolean
        Try
            ' The ZATCA edit guard runs first, so a locked appointment is never written.
            If Not EnsureZatcaEditAllowed() Then Return False
            ' EndEdit commits the cell being edited, so its value is included when the grid rows
            ' are saved.
            dgServices.EndEdit()
            dgServices.Invalidate()
            If dgServices.Rows.Count <= 0 Then
                Code.MsgBox("Please choose a service before saving appointment!", , , MsgBoxStyle.Critical)
                Return False
            End If

            ' GetConnection may return Nothing, and that is treated as a failed save.
            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return False

                Using tran As SqlClient.SqlTransaction = cn.BeginTransaction
                    Try
                        Dim customerCode As String = UpsertCustomerFromUI(cn, tran)
                        If String.IsNullOrEmpty(customerCode) Then
                            tran.Rollback()
                            Return False
                        End If

                        Dim startDt As DateTime = DateTimePicker2.Value

                        ' DocRef is passed only in edit mode and Nothing for a new appointment.
                        ' The staff member and start time from the form are what the duplicate
                        ' check compares.
                        If IsDuplicateAppointment(cn, tran, StaffInfo.Id, startDt, If(_mode = FormMode.EditAppt, DocRef, Nothing)) Then
                            Code.MsgBox("Duplicate appointment detected for this staff and time.",
                                        vbCritical, "Duplicate")
                            tran.Rollback()
                            Return False
                        End If

                        Dim ok As Boolean
                        If _mode = FormMode.NewAppt Then
                            ok = InsertAppointment(cn, tran, customerCode)
                        Else
                            ok = UpdateAppointment(cn, tran, customerCode)
                        End If

                        If Not ok Then
                            tran.Rollback()
                            Return False
                        End If

                        ' Services are saved after the header insert or update, in the same
                        ' transaction and under DocRef.
                        ok = SaveAppointmentServicesFromGrid(cn, tran, DocRef,
                                                             Code.Branch_Code, Code.usr_id,
                                                             dgServices)
                        If Not ok Then
                            tran.Rollback()
                            Return False
                        End If

                        tran.Commit()

                        Return True
                    Catch ex As Exception
                        tran.Rollback()
                        Code.MsgBox("btnSaveAppointment_Click: " & ex.Message, MsgBoxStyle.Critical,
                                    "btnSaveAppointment_Click")
                    End Try

                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("btnSaveAppointment_Click Outer: " & ex.Message, MsgBoxStyle.Critical,
                        "btnSaveAppointment_Click Outer")

        End Try
        Return False
    End Function

    Private Sub btnSaveAppointment_Click_1(sender As System.Object, e As System.EventArgs)
        If SaveAppointment() Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' If the age cannot be computed from the chosen birth date, the label is cleared.
    ''' </summary>
    Private Sub dtBirthDate_ValueChanged(sender As System.Object, e As System.EventArgs)
        Try
            lblyears.Text = $"{Age_In_Years(dtBirthDate.Value)} Years"
        Catch ex As Exception
            lblyears.Text = Nothing
        End Try
    End Sub

    Private Sub btnInvocie_Click(sender As System.Object, e As System.EventArgs)
        Code.PrintInvoice(btnInvocie.Tag.ToString)
    End Sub

    ''' <summary>
    ''' Builds the bill from the database and opens a print-template preview. The template id comes
    ''' from the Posmaster bill_language column, and any failure is reported in a message box.
    ''' </summary>
    Private Sub PrintInvoicePreview(InvoiceRef As String)
        Dim posRow As DataRow = Nothing
        Dim printTemplate As TemplateListItem = Nothing
        Dim printerName As String = ""
        Dim copies As Integer = 1
        Dim bill As BillMasterModel = Nothing

        Try
            ' A blank reference or a missing Posmaster row ends the preview quietly, with no
            ' message.
            If String.IsNullOrWhiteSpace(InvoiceRef) Then Exit Sub
            If Code.PosDataSet Is Nothing OrElse Not Code.PosDataSet.Tables.Contains("Posmaster") Then Exit Sub
            If Code.PosDataSet.Tables("Posmaster").Rows.Count = 0 Then Exit Sub
            posRow = Code.PosDataSet.Tables("Posmaster").Rows(0)
            printTemplate = TemplateRepository.GetById(CInt(mycon.IsNull(posRow!bill_language, 0)))
            printerName = mycon.IsNull(posRow!printer_name, "").ToString
            ' The copy count is at least 1, so 0 or a negative setting becomes 1.
            copies = Math.Max(CInt(mycon.IsNull(posRow!count_of_copy, 1)), 1)

            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Exit Sub
                bill = BackOfficeBillConvertor.GetBill(InvoiceRef, Code.Branch_Code, cn)
            End Using

            If bill Is Nothing Then Exit Sub
            PrintTemplateService.Preview(printTemplate.TemplateId, bill, mycon.con.Report_Path, Me)
        Catch ex As Exception
            Code.MsgBox("PrintInvoicePreview: " & ex.Message, MsgBoxStyle.Critical, "PrintInvoicePreview")
        Finally
            bill = Nothing
            printTemplate = Nothing
            posRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Any exception here, including a Nothing Tag, is ignored without a message.
    ''' </summary>
    Private Sub btnPreviewInvoice_Click(sender As Object, e As EventArgs)
        Try
            PrintInvoicePreview(btnInvocie.Tag.ToString())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A credit note is allowed only for an invoice that is under ZATCA protection. When the form
    ''' was not locked yet, this check locks it, sets the reason text and turns off editing before
    ''' the credit-note form opens.
    ''' </summary>
    Private Sub btnCreditNote_Click(sender As Object, e As EventArgs)
        Try
            Dim SourceDocRef As String = CurrentInvoiceNo()
            If String.IsNullOrWhiteSpace(SourceDocRef) Then
                Code.MsgBox("No linked invoice is available for credit note.", , , MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' Once _zatcaEditLocked is True the check is skipped, so the lock lookup runs at most
            ' once per form.
            If Not _zatcaEditLocked Then
                _zatcaEditLocked = ShouldLockPostedSalonInvoiceForZatca(SourceDocRef, Code.Branch_Code)
                If Not _zatcaEditLocked Then
                    Code.MsgBox("Credit Note is available only for posted Salon invoices protected by ZATCA.", , , MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                _zatcaEditLockReason = "This salon appointment is linked to invoice " & SourceDocRef & ", which is posted under a registered ZATCA device. Editing is blocked; use Credit Note to correct the posted invoice."
                AllowEdit = False
                UpdateCreditNoteActionState()
            End If

            ' The credit-note form is prepared from the source invoice and shown modally; Using
            ' disposes it afterwards.
            Using frm As New frm_credit_note()
                frm.PrepareFromSourceInvoice(SourceDocRef)
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Code.MsgBox("Open Salon credit note failed: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The ZATCA guard, a Yes/No confirmation and a non-empty void reason are all required before
    ''' the appointment is cancelled.
    ''' </summary>
    Private Sub btnCancelAppointment_Click(sender As System.Object, e As System.EventArgs)
        Try
            If Not EnsureZatcaEditAllowed() Then Exit Sub
            Dim r As MsgBoxResult = Code.MsgBox("Are you sure you want to cancel this appointment?", , , MsgBoxStyle.YesNo)
            If r = MsgBoxResult.No Then Exit Sub
            Using dlg As New frmVoidReason()
                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim reasonText As String = dlg.TextBox1.Text.Trim()
                    ' An empty reason aborts without a message even though the dialog returned OK.
                    If String.IsNullOrEmpty(reasonText) Then
                        Exit Sub
                    End If
                    CancelAppointment(reasonText)
                    ' Setting DialogResult closes the form when it was shown modally and reports
                    ' OK to its opener.
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("btnCancelAppointment_Click: " & ex.Message, MsgBoxStyle.Critical,
                        "btnCancelAppointment_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Only the discount_amount column is handled, and parsing is delegated to the bound
    ''' AppointmentDetailRow.
    ''' </summary>
    Private Sub dgServices_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgServices.CellParsing
        Try
            If e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim col As DataGridViewColumn = dgServices.Columns(e.ColumnIndex)
            If col Is Nothing Then Exit Sub
            If Not String.Equals(col.DataPropertyName, "discount_amount", StringComparison.OrdinalIgnoreCase) Then Exit Sub
            Dim row As DataGridViewRow = dgServices.Rows(e.RowIndex)
            Dim detail As AppointmentDetailRow = TryCast(row.DataBoundItem, AppointmentDetailRow)
            If detail Is Nothing Then Exit Sub

            ' In both branches the cell receives the model's discount_amount and parsing is marked
            ' applied, so the grid shows the stored value and not the raw text. Invoice totals are
            ' recomputed only when the input was accepted.
            Dim inputText As String = (If(e.Value, "")).ToString()
            If detail.ApplyDiscountInput(inputText) Then
                e.Value = detail.discount_amount
                e.ParsingApplied = True
                UpdateInvoiceTotals()
            Else
                e.Value = detail.discount_amount
                e.ParsingApplied = True
            End If
        Catch ex As Exception
            Code.MsgBox("dgServices_CellParsing: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnAddService_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' NewAppt makes SaveAppointment insert the appointment. EditAppt makes it update the
    ''' appointment and pass DocRef to the duplicate check.
    ''' </summary>
    Private Enum FormMode As Integer
        NewAppt = 0
        EditAppt = 1
    End Enum

End Class
