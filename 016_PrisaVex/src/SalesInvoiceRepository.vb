' Saves a sales document (invoice "IN", credit note "CN" or debit note "DN"). When its status is
' "P", it also posts the ledger entries and stock movements, all on one SqlConnection and one
' SqlTransaction that is committed only after every step succeeds. SaveCore sets the order: batch
' and expiry validation, reference generation, header upsert, detail rewrite, adjustments, header
' cost and totals, the posting branch chosen by document type, then an optional caller callback.
' The helpers write values back into the document model (docRef, line TranId, customer acc_ref,
' DiscountAmount), and later steps rely on those values. On failure the transaction is rolled
' back; if a posted document was blocked by a hard-closed fiscal period, the user may reopen the
' period and the save is retried once.
Imports System.Data.SqlClient
Imports LanriDex
Imports LanriDex.Accounts

''' <summary>
''' Holds no state of its own. The save helpers all receive the connection and transaction opened in
''' SaveCore, so their reads see the uncommitted rows written earlier in the same save.
''' </summary>
Public NotInheritable Class SalesInvoiceRepository
    ''' <summary>
    ''' Name of the system parameter that decides whether a hard-closed period failure may lead to
    ''' the reopen prompt; ShouldOfferFiscalPeriodReopen treats it as enabled when ValueParse falls
    ''' back to its default.
    ''' </summary>
    Private Const ParamAutoReopenCreatePeriodYear As String = "auto_re-open_create_period_year"

    ''' <summary>
    ''' Saves with a fresh default SalesInvoiceSaveOptions, so no payment allocations are passed and
    ''' the stock-on-post behaviour follows that type's defaults; returns True only when the
    ''' transaction was committed.
    ''' </summary>
    Public Shared Function Save(doc As DocumentMasterModel,
                                Optional allowReopenRetry As Boolean = True) As Boolean
        Return SaveCore(doc, New SalesInvoiceSaveOptions(), allowReopenRetry)
    End Function

    ''' <summary>
    ''' A Nothing options argument is replaced by a fresh default instance, so SaveCore always
    ''' receives a non-null options object.
    ''' </summary>
    Public Shared Function Save(doc As DocumentMasterModel,
                                options As SalesInvoiceSaveOptions,
                                Optional allowReopenRetry As Boolean = True) As Boolean
        Return SaveCore(doc, If(options, New SalesInvoiceSaveOptions()), allowReopenRetry)
    End Function

    ''' <summary>
    ''' Runs the whole save in one transaction and returns True only after Commit. Any exception
    ''' rolls back, may lead to one reopen-and-retry, and otherwise shows a critical message box and
    ''' returns False. The retry call passes allowReopenRetry False, which limits the recursion to a
    ''' single extra attempt.
    ''' </summary>
    Private Shared Function SaveCore(doc As DocumentMasterModel,
                                     options As SalesInvoiceSaveOptions,
                                     allowReopenRetry As Boolean) As Boolean
        ' GetConnection(60) supplies the connection; when it returns Nothing the method returns
        ' False without opening a transaction or showing any message.
        Using con = GetConnection(60)
            If con Is Nothing Then Return False
            Using trn = con.BeginTransaction()
                Try
                    ' Batch and expiry checks run first on the same transaction, so a failed
                    ' validation throws before any row is written and reaches the user through the
                    ' catch block as the validation message.
                    Dim stockValidation = BatchExpiryDocumentValidator.ValidateTransactions(doc.items, True, con, trn)
                    If Not stockValidation.Success Then Throw New ApplicationException(stockValidation.Message)
                    Dim newRef = doc.docRef
                    ' A blank reference means a new document. The reference is generated on a
                    ' command enlisted in this transaction and stored back on doc, so the header,
                    ' items, adjustments and posting all key on it. doc.docRef is not cleared on
                    ' rollback, so a retry after reopening a period reuses the reference generated
                    ' on the first attempt.
                    If String.IsNullOrWhiteSpace(newRef) Then
                        Using cmd = con.CreateCommand()
                            cmd.Transaction = trn
                            newRef = Auto_Generate(cmd, doc.docType)
                            doc.docRef = newRef
                        End Using
                    End If

                    ' The header must exist before the items and the totals update. SaveHeader
                    ' also resolves or creates the customer ledger account for credit documents,
                    ' which PostAccounting and the note postings later read back from cust_master.
                    SaveHeader(con, trn, doc)
                    ' Items are rewritten after the header; each inserted line's identity is
                    ' stored on item.TranId, which UpdateStock later passes as @LINE_TRN.
                    SaveItems(con, trn, doc)
                    Using sqlCmdAdj As New SqlCommand("", con, trn)
                        ' Adjustments are saved in the document currency with a zero rate replaced
                        ' by 1, e.g. currencyRate 0 is sent as 1 while 3.75 stays 3.75.
                        DocumentAdjustmentService.SaveDocumentAdjustments(sqlCmdAdj, "SALES", doc.docType, doc.docRef, doc.branchCode, doc.currencyCode, CDec(If(doc.currencyRate = 0, 1, doc.currencyRate)), doc.DocumentAdjustments, doc.userID, String.Empty, doc.status)
                    End Using

                    Using cmdTotals = New SqlCommand()
                        cmdTotals.Connection = con
                        cmdTotals.Transaction = trn
                        cmdTotals.CommandTimeout = 0
                        ' avg_cost becomes the quantity-weighted cost of the detail lines just
                        ' inserted: lines of qty 2 at cost 10 and qty 3 at cost 20 give (20 + 60)
                        ' / 5 = 16. A zero total quantity, including a document with no lines,
                        ' gives 0 instead of a divide-by-zero.
                        cmdTotals.CommandText =
                            "UPDATE SO_IN_HEADER SET avg_cost = CASE " &
                            "    WHEN ISNULL((SELECT SUM(ITEM_QTY) FROM so_in_detail WHERE DOC_REF = @docRef),0) = 0 THEN 0 " &
                            "    ELSE ISNULL((SELECT SUM(ITEM_QTY * ITEM_COST) FROM so_in_detail WHERE DOC_REF = @docRef),0) / " &
                            "         NULLIF((SELECT SUM(ITEM_QTY) FROM so_in_detail WHERE DOC_REF = @docRef),0) END " &
                            "WHERE DOC_REF = @docRef;"

                        cmdTotals.Parameters.Clear()
                        cmdTotals.Parameters.Add("@docRef", SqlDbType.VarChar, 50).Value = doc.docRef
                        cmdTotals.ExecuteNonQuery()
                        ' Header totals are applied with the same command, which still carries the
                        ' @docRef parameter, after avg_cost is set. The posting routines below
                        ' read BASE_AMT, vat_amt and DISC_AMT back from SO_IN_HEADER, so this step
                        ' must come before them.
                        DocumentAdjustmentService.ApplySalesHeaderTotals(cmdTotals, doc.docRef)
                    End Using

                    ' Only a status of exactly "P" posts; this comparison is case-sensitive, while
                    ' ShouldOfferFiscalPeriodReopen ignores case. Any other status saves and
                    ' commits the document rows without ledger or stock entries.
                    If doc.status = "P" Then

                        ' Only IN, CN and DN have posting logic; a posted document of any other
                        ' type is saved and committed with no ledger or stock entries.
                        Select Case doc.docType
                            Case "IN" ' Sales Invoice

                                ' Allocations count only when at least one is non-null with a
                                ' nonzero amount; otherwise the invoice posts through
                                ' PostAccounting against a single customer or payment account.
                                If HasPaymentAllocations(options) Then
                                    ' SavePaymentRows only controls whether the allocation rows
                                    ' are stored; the ledger posting on the next step uses the
                                    ' same allocations either way.
                                    If options.SavePaymentRows Then
                                        SavePaymentAllocations(con, trn, doc, options.PaymentAllocations)
                                    End If
                                    PostAccountingWithPaymentAllocations(con, trn, doc, options.PaymentAllocations)
                                Else
                                    PostAccounting(con, trn, doc)
                                End If

                                ' Invoice stock is reduced only when the options ask for it; the
                                ' ledger entries have already been written in this transaction by
                                ' this point.
                                If options.UpdateStockOnPost Then
                                    UpdateStock(con, trn, doc)
                                End If

                            Case "CN" ' Sales Return

                                ' A False result means a precondition on doc failed (missing
                                ' status, reference or customer). It is turned into an exception
                                ' so the whole save rolls back with the accounting library's last
                                ' failure message.
                                If Not PostCreditNoteAccounting(con, trn, doc) Then
                                    Throw New ApplicationException(Accounts.Transactions.GetLastFailureMessage("Failed to post Credit Note accounting."))
                                End If

                                ' Credit note stock is applied through the stored procedure
                                ' without consulting UpdateStockOnPost, unlike the IN and DN
                                ' branches.
                                UpdateCreditNoteStock(con, trn, doc)

                            Case "DN" ' Debit Note

                                ' Same contract as the credit note branch: False from a
                                ' precondition becomes an exception that rolls everything back.
                                If Not PostDebitNoteAccounting(con, trn, doc) Then
                                    Throw New ApplicationException(Accounts.Transactions.GetLastFailureMessage("Failed to post Debit Note accounting."))
                                End If

                                ' Debit notes reduce stock through the same UpdateStock path as
                                ' invoices, guarded by the same option.
                                If options.UpdateStockOnPost Then
                                    UpdateStock(con, trn, doc)
                                End If

                        End Select

                    End If

                    ' The callback runs inside the open transaction, after all writes and before
                    ' Commit. Work it does through the context's connection and transaction
                    ' commits or rolls back with the document, and an exception it throws is
                    ' handled like any other save failure.
                    If options IsNot Nothing AndAlso options.TransactionCallback IsNot Nothing Then
                        options.TransactionCallback.Invoke(New SalesInvoiceSaveContext(con, trn, doc))
                    End If
                    ' Commit happens only here, after every save, posting and callback step has
                    ' returned without throwing.
                    trn.Commit()
                    Return True
                Catch ex As Exception
                    ' Rollback comes before any prompt, so the reopen workflow and the retry run
                    ' without this transaction holding locks on the document rows.
                    trn.Rollback()
                    ' The reopen path is tried only on the first attempt, and only for posted
                    ' documents whose failure chain names a hard-closed fiscal period.
                    If allowReopenRetry AndAlso ShouldOfferFiscalPeriodReopen(doc, ex) Then
                        If TryPromptAndReopenFiscalPeriod(doc) Then
                            ' The retry reuses doc and options unchanged, including any docRef
                            ' generated above, and passes allowReopenRetry False. Its result is
                            ' returned directly, so the first failure's message box is not shown;
                            ' this connection stays open until the retry returns.
                            Return SaveCore(doc, options, False)
                        End If
                    End If
                    ' Failures not resolved by a retry end here. The message carries the prefixes
                    ' added by the helper that threw (for example "SaveHeader failed: ..."), and
                    ' the method returns False.
                    MsgBox("Save Sales Invoice failed : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' True when options carries at least one non-null allocation whose amount, parsed with a 0
    ''' fallback, is nonzero; a list of only zero or null entries counts as no allocations.
    ''' </summary>
    Private Shared Function HasPaymentAllocations(options As SalesInvoiceSaveOptions) As Boolean
        Return options IsNot Nothing _
            AndAlso options.PaymentAllocations IsNot Nothing _
            AndAlso options.PaymentAllocations.Any(
                Function(p)
                    Return p IsNot Nothing AndAlso ValueParse.ToDec(p.Amount, 0D) <> 0D
                End Function)
    End Function

    ''' <summary>
    ''' Two-sided, inclusive tolerance of one hundredth: 100.00 and 100.01 match, while 100.00 and
    ''' 100.02 do not.
    ''' </summary>
    Private Shared Function AmountsMatch(leftAmount As Decimal, rightAmount As Decimal) As Boolean
        Return Math.Abs(leftAmount - rightAmount) <= 0.01D
    End Function

    ''' <summary>
    ''' Picks the amount the customer owes. All inputs are first rounded to three decimals away from
    ''' zero (1.2345 becomes 1.235). A nonzero document net wins. Otherwise, when an allocation
    ''' total is given and VAT is nonzero, a total within 0.01 of base plus VAT returns that gross
    ''' amount; any other case returns the base.
    ''' </summary>
    Private Shared Function ResolveInvoicePayableAmount(headerBaseAmount As Decimal,
                                                        vatAmount As Decimal,
                                                        documentNetAmount As Decimal,
                                                        Optional allocationTotal As Decimal? = Nothing) As Decimal
        Dim normalizedBaseAmount = Math.Round(ValueParse.ToDec(headerBaseAmount, 0D), 3, MidpointRounding.AwayFromZero)
        Dim normalizedVatAmount = Math.Round(ValueParse.ToDec(vatAmount, 0D), 3, MidpointRounding.AwayFromZero)
        Dim normalizedDocumentNetAmount = Math.Round(ValueParse.ToDec(documentNetAmount, 0D), 3, MidpointRounding.AwayFromZero)
        Dim grossAmount = Math.Round(normalizedBaseAmount + normalizedVatAmount, 3, MidpointRounding.AwayFromZero)

        ' Prefer the document-level net total when it is available.
        If normalizedDocumentNetAmount <> 0D Then
            Return normalizedDocumentNetAmount
        End If

        ' Example with document net 0, base 100 and VAT 15: allocations of 115 give 115,
        ' allocations of 100 give the base 100, and with VAT 0 the base is returned whatever was
        ' allocated.
        If allocationTotal.HasValue Then
            Dim normalizedAllocationTotal = Math.Round(ValueParse.ToDec(allocationTotal.Value, 0D), 3, MidpointRounding.AwayFromZero)
            If normalizedVatAmount <> 0D AndAlso AmountsMatch(normalizedAllocationTotal, grossAmount) Then
                Return grossAmount
            End If
        End If

        ' The base is also the result when no allocation total is passed, which is how
        ' PostAccounting calls this.
        Return normalizedBaseAmount
    End Function

    ''' <summary>
    ''' Offers the reopen prompt only when doc is not Nothing, its status is "P" in any letter case,
    ''' and the exception chain carries the hard-closed message. The system parameter then decides,
    ''' with True passed to ValueParse.ToBool as the fallback.
    ''' </summary>
    Private Shared Function ShouldOfferFiscalPeriodReopen(doc As DocumentMasterModel,
                                                         ex As Exception) As Boolean
        If doc Is Nothing Then Return False
        If Not String.Equals(If(doc.status, String.Empty), "P", StringComparison.OrdinalIgnoreCase) Then Return False
        If Not IsHardClosedPostingFailure(ex) Then Return False

        Return ValueParse.ToBool(get_system_parameter_value(ParamAutoReopenCreatePeriodYear), True)
    End Function

    ''' <summary>
    ''' Walks the exception and each InnerException in turn, because the helpers wrap failures in
    ''' ApplicationExceptions with their own prefixes; the text is matched as a case-insensitive
    ''' substring anywhere in a message.
    ''' </summary>
    Private Shared Function IsHardClosedPostingFailure(ex As Exception) As Boolean
        Dim current = ex
        While current IsNot Nothing
            Dim message = If(current.Message, String.Empty)
            If message.IndexOf("Posting to hard-closed fiscal period blocked", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return True
            End If

            current = current.InnerException
        End While

        Return False
    End Function

    ''' <summary>
    ''' Returns True only when the user confirmed and the reopen form closed with OK and a
    ''' successful Result. A missing period, a status other than HARD_CLOSED, a No answer, a
    ''' cancelled form or any exception returns False, and exceptions are also shown in a message
    ''' box.
    ''' </summary>
    Private Shared Function TryPromptAndReopenFiscalPeriod(doc As DocumentMasterModel) As Boolean
        Try
            Dim period = LoadFiscalPeriodForDate(doc.docDate)
            If period Is Nothing Then Return False
            ' The status is checked again because the exception text alone does not identify the
            ' blocking period; the period is looked up from doc.docDate.
            If Not String.Equals(If(period.StatusCode, String.Empty), "HARD_CLOSED", StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If

            Dim message =
                "The invoice date is inside a hard-closed fiscal period." & Environment.NewLine &
                Environment.NewLine &
                "Document: " & If(doc.docType, String.Empty) & "/" & If(doc.docRef, String.Empty) & Environment.NewLine &
                "Date: " & doc.docDate.ToString("yyyy-MM-dd") & Environment.NewLine &
                "Period: " & period.PeriodCode & " (" & period.StartDate.ToString("yyyy-MM-dd") &
                " to " & period.EndDate.ToString("yyyy-MM-dd") & ")" & Environment.NewLine &
                Environment.NewLine &
                "Do you want to open the approved Reopen Period workflow now?" & Environment.NewLine &
                "The invoice will be saved again only if the period is reopened successfully."

            ' Button2 makes No the default, so pressing Enter does not start the reopen workflow.
            Dim answer = MessageBox.Show(message,
                                        "Hard-Closed Fiscal Period",
                                        MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Warning,
                                        MessageBoxDefaultButton.Button2)
            If answer <> DialogResult.Yes Then Return False

            ' The form receives the year and period ids of the period that contains the document
            ' date, and it is disposed when the Using block ends, whichever Return is taken.
            Using frm As New frm_reopen_period(period.FiscalYearId, period.FiscalPeriodId)
                If frm.ShowDialog() <> DialogResult.OK Then Return False
                ' A dialog closed with OK still counts as failure when the form reports no result
                ' or an unsuccessful one.
                Return frm.Result IsNot Nothing AndAlso frm.Result.Success
            End Using
        Catch ex As Exception
            MsgBox("Could not open Reopen Period workflow: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds the fiscal year by the calendar year number of tranDate, then returns the first of its
    ''' periods whose start and end dates contain tranDate. Both ends are inclusive and compared on
    ''' the date part only. Nothing is returned when no such year or period exists.
    ''' </summary>
    Private Shared Function LoadFiscalPeriodForDate(tranDate As Date) As FiscalPeriodInfo
        Dim repo As New FinancialCloseRepository()
        Dim year = repo.LoadFiscalYearByYearNumber(tranDate.Year)
        If year Is Nothing Then Return Nothing

        For Each period In repo.LoadPeriods(year.FiscalYearId)
            If tranDate.Date >= period.StartDate.Date AndAlso tranDate.Date <= period.EndDate.Date Then
                Return period
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Upserts the SO_IN_HEADER row for doc.docRef after making sure the payment side has a usable
    ''' ledger account. Any failure, including a zero row count, is rethrown with the "SaveHeader
    ''' failed:" prefix and the original as the inner exception.
    ''' </summary>
    Private Shared Sub SaveHeader(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel)
        Try
            ' EnsurePaymentAccount runs before the header write; for credit documents it may
            ' create the customer's ledger account and update cust_master inside this transaction.
            If Not EnsurePaymentAccount(con, trn, doc) Then
                Throw New ApplicationException("Payment account validation failed.")
            End If

            Using cmd = con.CreateCommand()
                cmd.Transaction = trn
                cmd.CommandTimeout = 0
                cmd.CommandType = CommandType.Text

                ' The INSERT branch sets every listed column. The UPDATE branch leaves DOC_TYPE,
                ' CURR, RATE, USR and branch_code as first saved, so resaving through this method
                ' never changes a document's type, currency, rate, creating user or branch.
                cmd.CommandText =
                    "
IF NOT EXISTS (SELECT 1 FROM SO_IN_HEADER WHERE DOC_REF = @DOC_REF)
BEGIN
    INSERT INTO SO_IN_HEADER
    (
        DOC_REF, DOC_TYPE, DOC_DATE, DUEDATE,
        CUST_CODE, CUST_NAME, MOBILE, ADDRESS,
        CURR, RATE, BASE_AMT, TRAN_AMT, DISC_AMT, vat_amt,
        USR, branch_code, payment_acc_ref, status,
        sales_man, sales_man_name, sales_perc,
        UNEDIFACT, address_code,
        cust_Date, locn_code, cust_ref, lpo_ref, ANAL1,
        delivery_method_id, Price_code
    )
    VALUES
    (
        @DOC_REF, @DOC_TYPE, @DOC_DATE, @DUEDATE,
        @CUST_CODE, @CUST_NAME, @MOBILE, @ADDRESS,
        @CURR, @RATE, @BASE_AMT, @TRAN_AMT, @DISC_AMT, @VAT,
        @USR, @BRANCH, @payment_acc_ref, @STATUS,
        @SALESMAN, @SALESMAN_NAME, @SALESPERC,
        @UNEDIFACT, @ADDRESS_CODE,
        @cust_Date, @locn_code, @cust_ref, @OTHER_REF, @ANAL1,
        @delivery_method_id, @Price_code
    )
END
ELSE
BEGIN
    UPDATE SO_IN_HEADER SET
        DOC_DATE            = @DOC_DATE,
        DUEDATE             = @DUEDATE,
        BASE_AMT            = @BASE_AMT,
        TRAN_AMT            = @TRAN_AMT,
        DISC_AMT            = @DISC_AMT,
        vat_amt             = @VAT,
        status              = @STATUS,
        payment_acc_ref     = @payment_acc_ref,
        sales_man           = @SALESMAN,
        sales_man_name      = @SALESMAN_NAME,
        sales_perc          = @SALESPERC,
        UNEDIFACT           = @UNEDIFACT,
        address_code        = @ADDRESS_CODE,
        cust_Date           = @cust_Date,
        locn_code           = @locn_code,
        cust_ref            = @cust_ref,
        lpo_ref             = @OTHER_REF,
        ANAL1               = @ANAL1,
        delivery_method_id  = @delivery_method_id,
        Price_code          = @Price_code,
        ADDRESS             = @ADDRESS,
CUST_CODE=@CUST_CODE,
CUST_NAME=@CUST_NAME,
MOBILE=@MOBILE
    WHERE DOC_REF = @DOC_REF
END
"

                cmd.Parameters.AddWithValue("@DOC_REF", doc.docRef)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc.docType)
                cmd.Parameters.AddWithValue("@DOC_DATE", doc.docDate)
                cmd.Parameters.AddWithValue("@DUEDATE", doc.dueDate)
                ' cust_Date is filled from doc.lpoDate.
                cmd.Parameters.AddWithValue("@cust_Date", doc.lpoDate)
                ' A missing customer becomes an empty CustomerMaster here, so the customer columns
                ' below are written as empty strings.
                Dim customer As CustomerMaster = If(doc.entityMaster, New CustomerMaster())
                ' The full address is preferred; the main address is used only when the full one
                ' is blank.
                Dim customerAddress As String = ValueParse.ToStr(customer.FullAddress, "")
                If String.IsNullOrWhiteSpace(customerAddress) Then
                    customerAddress = ValueParse.ToStr(customer.MainAddress, "")
                End If
                cmd.Parameters.Add("@CUST_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(customer.CustomerCode, "")
                cmd.Parameters.Add("@CUST_NAME", SqlDbType.NVarChar, 250).Value = ValueParse.ToStr(customer.Name, "")
                cmd.Parameters.Add("@MOBILE", SqlDbType.NVarChar, 50).Value = ValueParse.ToStr(customer.Mobile, "")
                cmd.Parameters.Add("@ADDRESS", SqlDbType.NVarChar, 1000).Value = customerAddress
                cmd.Parameters.AddWithValue("@CURR", doc.currencyCode)
                cmd.Parameters.AddWithValue("@RATE", doc.currencyRate)
                ' BASE_AMT and TRAN_AMT both receive doc.NetAmount; the invoice, credit note and
                ' debit note postings read BASE_AMT back as the header base.
                cmd.Parameters.AddWithValue("@BASE_AMT", doc.NetAmount)
                cmd.Parameters.AddWithValue("@TRAN_AMT", doc.NetAmount)
                cmd.Parameters.AddWithValue("@DISC_AMT", doc.DiscountAmount)
                cmd.Parameters.AddWithValue("@VAT", doc.VatAmount)
                cmd.Parameters.AddWithValue("@USR", doc.userID)
                cmd.Parameters.AddWithValue("@BRANCH", doc.branchCode)
                cmd.Parameters.AddWithValue("@payment_acc_ref", doc.PaymentAccRef)
                cmd.Parameters.AddWithValue("@STATUS", doc.status)
                ' Header salesman fields are always cleared; salesman code, percentage and amount
                ' are stored per line by SaveItems.
                cmd.Parameters.AddWithValue("@SALESMAN", "")
                cmd.Parameters.AddWithValue("@SALESMAN_NAME", "")
                cmd.Parameters.AddWithValue("@SALESPERC", 0)
                cmd.Parameters.Add("@ADDRESS_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(customer.AddressCode, "")
                Dim unedifactValue As String = ValueParse.ToStr(doc.UNEDIFACT, "")
                ' For credit documents (blank or "0" payment account), UNEDIFACT is overridden
                ' with "97" whatever doc.UNEDIFACT holds.
                If IsCreditPaymentAccount(doc.PaymentAccRef) Then unedifactValue = "97"
                cmd.Parameters.AddWithValue("@UNEDIFACT", unedifactValue)
                ' Price list and location fall back to the program-wide defaults when the document
                ' values are empty.
                cmd.Parameters.AddWithValue("@Price_code", ValueParse.ToStr(doc.PriceListCode, Default_Price_List_code))
                cmd.Parameters.AddWithValue("@locn_code", ValueParse.ToStr(doc.InvCode, Default_Location_Code))
                ' doc.otherRef is written to both cust_ref and lpo_ref.
                cmd.Parameters.AddWithValue("@cust_ref", ValueParse.ToStr(doc.otherRef, ""))
                cmd.Parameters.AddWithValue("@OTHER_REF", ValueParse.ToStr(doc.otherRef, ""))
                cmd.Parameters.AddWithValue("@ANAL1", ValueParse.ToStr(doc.Remarks, ""))
                cmd.Parameters.AddWithValue("@delivery_method_id", ValueParse.ToInt(doc.delivery_method_id, 0))


                ' With the IF/ELSE batch the count is that of the INSERT or the UPDATE, so 0 means
                ' neither branch touched a row.
                Dim rows As Integer = cmd.ExecuteNonQuery()

                If rows = 0 Then
                    Throw New ApplicationException("SO_IN_HEADER was not inserted or updated.")
                End If

            End Using
        Catch ex As Exception
            Throw New ApplicationException("SaveHeader failed: " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the ledger account the document will post against exists. For a credit document
    ''' it reads the customer's acc_ref, creates one under the Customer_Acc_ref control account when
    ''' none is stored, and records the result on doc.entityMaster.acc_ref. For any other payment
    ''' account it only checks acc_master. It returns True or throws with the "EnsurePaymentAccount
    ''' failed:" prefix.
    ''' </summary>
    Private Shared Function EnsurePaymentAccount(con As SqlConnection,
                                                 trn As SqlTransaction,
                                                 doc As DocumentMasterModel) As Boolean
        Try
            Using cmd = con.CreateCommand()
                cmd.Transaction = trn
                cmd.CommandTimeout = 0

                If IsCreditPaymentAccount(doc.PaymentAccRef) Then
                    ' The default customer control account is needed only in the credit branch and
                    ' is checked before any query, so a missing parameter stops the save with a
                    ' setup message.
                    Dim customerAccGl As String = CType(get_system_parameter_value("Customer_Acc_ref"), String)
                    If String.IsNullOrWhiteSpace(customerAccGl) Then
                        Throw New ApplicationException("Please set Default Customer GL (Customer_Acc_ref) in system parameters.")
                    End If

                    cmd.CommandText = "SELECT acc_ref FROM cust_master WHERE code = @customerCode"
                    cmd.Parameters.AddWithValue("@customerCode", doc.entityMaster.CustomerCode)
                    cmd.CommandType = CommandType.Text
                    Dim accountObj As Object = cmd.ExecuteScalar()
                    ' Parameters are cleared after each use because the same command object goes
                    ' on to GenerateNewAccount and the UPDATE.
                    cmd.Parameters.Clear()

                    ' A null, blank or "0" acc_ref counts as no account, the same test
                    ' IsCreditPaymentAccount applies to payment accounts.
                    If accountObj Is Nothing OrElse IsDBNull(accountObj) OrElse String.IsNullOrWhiteSpace(accountObj.ToString()) OrElse accountObj.ToString().Trim() = "0" Then
                        ' The new account gets an empty first argument, the customer's name and
                        ' the control account. It uses the program-wide Branch_Code and
                        ' Default_Currency_Code, not the document's branch and currency.
                        Dim customerAccRef As String = AccountsManager.GenerateNewAccount(cmd,
                                                                                         "",
                                                                                         doc.entityMaster.Name,
                                                                                         customerAccGl,
                                                                                         Branch_Code,
                                                                                         Default_Currency_Code)

                        ' The cust_master update runs on this transaction, so
                        ' ReadCustomerAccountRef finds the new account later in the same save and
                        ' a rollback undoes the update along with the document.
                        cmd.CommandText = "UPDATE cust_master SET acc_ref = @acc_ref WHERE code = @customerCode"
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@acc_ref", customerAccRef)
                        cmd.Parameters.AddWithValue("@customerCode", doc.entityMaster.CustomerCode)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()

                        doc.entityMaster.acc_ref = customerAccRef
                    Else
                        doc.entityMaster.acc_ref = accountObj.ToString().Trim()
                    End If
                Else
                    ' Non-credit documents must name an existing acc_master account; a blank, "0"
                    ' or unknown reference throws.
                    EnsurePostingAccountExists(cmd, doc.PaymentAccRef, "Sales document payment")
                End If
            End Using

            Return True
        Catch ex As Exception
            Throw New ApplicationException("EnsurePaymentAccount failed: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' A blank, whitespace or "0" payment account marks the document as sold on credit to the
    ''' customer's own ledger account; for example " 0 " trims to "0" and counts as credit.
    ''' </summary>
    Private Shared Function IsCreditPaymentAccount(paymentAccRef As Object) As Boolean
        Dim normalized As String = ValueParse.ToStr(paymentAccRef, "").Trim()
        Return String.IsNullOrWhiteSpace(normalized) OrElse normalized = "0"
    End Function

    ''' <summary>
    ''' Reuses the caller's command, clearing its parameters first and leaving this query and
    ''' parameter on it afterwards. Returns an empty string when the customer has no row, and ISNULL
    ''' turns a null acc_ref into an empty string too.
    ''' </summary>
    Private Shared Function ReadCustomerAccountRef(cmd As SqlCommand, customerCode As String) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT ISNULL(acc_ref,'') FROM cust_master WHERE code=@code"
        cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(customerCode, "").Trim()

        Dim result As Object = cmd.ExecuteScalar()
        If result Is Nothing OrElse IsDBNull(result) Then Return ""
        Return Convert.ToString(result).Trim()
    End Function

    ''' <summary>
    ''' Throws when accRef is blank or "0", and when acc_master has no row with that reference.
    ''' Otherwise it returns with the caller's command still holding this query and parameter.
    ''' accountName only shapes the error messages.
    ''' </summary>
    Private Shared Sub EnsurePostingAccountExists(cmd As SqlCommand, accRef As Object, accountName As String)
        Dim resolvedAccRef As String = ValueParse.ToStr(accRef, "").Trim()
        If String.IsNullOrWhiteSpace(resolvedAccRef) OrElse resolvedAccRef = "0" Then
            Throw New ApplicationException(accountName & " account is not configured.")
        End If

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT 1 FROM acc_master WHERE acc_ref=@acc_ref"
        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = resolvedAccRef

        If cmd.ExecuteScalar() Is Nothing Then
            Throw New ApplicationException(accountName & " account does not exist: " & resolvedAccRef)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the document's detail lines: it deletes the detail, serial and batch-transaction
    ''' rows for the reference, then inserts one row per usable item. A closed or missing connection
    ''' returns silently, a missing transaction throws, and a doc without items returns with
    ''' existing rows untouched. Other failures are wrapped with the "SaveItems failed:" prefix.
    ''' </summary>
    Private Shared Sub SaveItems(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel)
        If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return

        If trn Is Nothing Then
            Throw New ApplicationException("Transaction is missing.")
        End If

        If doc Is Nothing OrElse doc.items Is Nothing Then Return

        Try
            Using cmd = con.CreateCommand()
                cmd.Transaction = trn
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0

                ' Deleting first means a resave replaces the lines instead of adding to them, and
                ' every line receives a new identity below, replacing any TranId from an earlier
                ' save.
                cmd.CommandText = "DELETE FROM SO_IN_DETAIL WHERE DOC_REF = @DOC_REF;DELETE FROM so_in_serials WHERE DOC_REF = @DOC_REF;delete from sc_batch_item_trans where DOC_REF = @DOC_REF"
                cmd.Parameters.Clear()
                cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = doc.docRef
                cmd.ExecuteNonQuery()


                ' The batch ends with SELECT SCOPE_IDENTITY(), so ExecuteScalar returns the
                ' identity of the detail row inserted by this statement.
                cmd.CommandText = "INSERT INTO SO_IN_DETAIL
(
 DOC_REF, LINE_TYPE, LOCN_CODE,
 ITEM_CODE, ITEM_DESCR, ITEM_UNIT, ITEM_QTY, ITEM_FACTOR,
 ITEM_PRICE, LOC_TOT_AMT, FOR_TOT_AMT,
 DISC_AMT, DISC_PERC, total_line_discount,
 vat_amt, vatCategory,
 barcode,
 item_cost, total_cost,
 taxHeaderID, taxPercentage, taxList, taxValues,
 sales_man_code, sales_man_perc, sales_man_amt,
 lineRounding,
 from_doc_ref, from_trn,
 package_trn,ITEM_PRICE_FOR,comment
)
VALUES
(
 @DOC_REF, @LINE_TYPE, @LOCN_CODE,
 @ITEM_CODE, @ITEM_DESCR, @ITEM_UNIT, @ITEM_QTY, @FACTOR,
 @ITEM_PRICE, @LOC_TOT_AMT, @FOR_TOT_AMT,
 @DISC_AMT, @DISC_PERC, @TOTAL_LINE_DISCOUNT,
 @VAT_AMT, @VAT_CATEGORY,
 @BARCODE,
 @ITEM_COST, @TOTAL_COST,
 @TAX_HEADER_ID, @TAX_PERCENTAGE, @TAX_LIST, @TAX_VALUES,
 @SALESMAN_CODE, @SALESMAN_PERC, @SALESMAN_AMT,
 @LINE_ROUNDING,
 @FROM_DOC_REF, @FROM_TRN,
 @PACKAGE_TRN,@ITEM_PRICE_FOR,@comment
);
SELECT SCOPE_IDENTITY();"

                ' Null items and items with a blank code or unit are skipped. UpdateStock applies
                ' the same three filters, so it touches exactly the lines that received a TranId
                ' here.
                For Each item In doc.items
                    If item Is Nothing Then Continue For
                    If String.IsNullOrWhiteSpace(item.ItemCode) Then Continue For
                    If String.IsNullOrWhiteSpace(item.Unit) Then Continue For

                    cmd.Parameters.Clear()

                    cmd.Parameters.Add("@DOC_REF", SqlDbType.VarChar, 50).Value = doc.docRef
                    cmd.Parameters.Add("@LINE_TYPE", SqlDbType.VarChar, 1).Value = "S"
                    ' Every line takes the document's location; there is no per-item location.
                    cmd.Parameters.Add("@LOCN_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.InvCode, Default_Location_Code)

                    cmd.Parameters.Add("@ITEM_CODE", SqlDbType.VarChar, 50).Value = item.ItemCode
                    cmd.Parameters.Add("@ITEM_DESCR", SqlDbType.NVarChar, 200).Value = item.ItemEnName
                    cmd.Parameters.Add("@ITEM_UNIT", SqlDbType.VarChar, 20).Value = item.Unit
                    ' Quantities, prices and amounts fall back to 0 when ValueParse cannot read
                    ' them, so an unreadable quantity is stored as 0 instead of failing the save.
                    cmd.Parameters.Add("@ITEM_QTY", SqlDbType.Decimal).Value = ValueParse.ToDec(item.Qty, 0D)
                    cmd.Parameters.Add("@FACTOR", SqlDbType.Decimal).Value = ValueParse.ToDec(item.Factor, 0D)

                    cmd.Parameters.Add("@ITEM_PRICE", SqlDbType.Decimal).Value = ValueParse.ToDec(item.UnitPrice, 0D)
                    ' NetPrice fills both the local and foreign totals, and UnitPrice fills both
                    ' price columns, so no currency conversion happens at line level.
                    cmd.Parameters.Add("@LOC_TOT_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(item.NetPrice, 0D)
                    cmd.Parameters.Add("@FOR_TOT_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(item.NetPrice, 0D)
                    cmd.Parameters.Add("@ITEM_PRICE_FOR", SqlDbType.Decimal).Value = ValueParse.ToDec(item.UnitPrice, 0D)

                    cmd.Parameters.Add("@DISC_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(item.Discount, 0D)
                    cmd.Parameters.Add("@DISC_PERC", SqlDbType.Decimal).Value = ValueParse.ToDec(item.DiscountPercentage, 0D)
                    ' item.Discount is stored both as DISC_AMT and as total_line_discount. The
                    ' invoice postings sum total_line_discount, while the credit and debit note
                    ' postings multiply disc_amt by item_qty.
                    cmd.Parameters.Add("@TOTAL_LINE_DISCOUNT", SqlDbType.Decimal).Value = ValueParse.ToDec(item.Discount, 0D)

                    cmd.Parameters.Add("@VAT_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(item.VatAmt, 0D)
                    cmd.Parameters.Add("@VAT_CATEGORY", SqlDbType.VarChar, 20).Value = ValueParse.ToStr(item.vatCategory, "")

                    cmd.Parameters.Add("@BARCODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(item.Barcode, "")

                    cmd.Parameters.Add("@ITEM_COST", SqlDbType.Decimal).Value = ValueParse.ToDec(item.Cost, 0D)
                    ' item.Cost is stored as both unit cost and total cost; the avg_cost update in
                    ' SaveCore multiplies ITEM_COST by ITEM_QTY.
                    cmd.Parameters.Add("@TOTAL_COST", SqlDbType.Decimal).Value = ValueParse.ToDec(item.Cost, 0D)

                    cmd.Parameters.Add("@TAX_HEADER_ID", SqlDbType.Int).Value = ValueParse.ToInt(item.TaxHeaderId, 0)
                    cmd.Parameters.Add("@TAX_PERCENTAGE", SqlDbType.Decimal).Value = ValueParse.ToDec(item.TaxPercentage, 0D)
                    cmd.Parameters.Add("@TAX_LIST", SqlDbType.NVarChar).Value = ValueParse.ToStr(item.TaxList, "")
                    cmd.Parameters.Add("@TAX_VALUES", SqlDbType.NVarChar).Value = ValueParse.ToStr(item.TaxValues, "")

                    cmd.Parameters.Add("@SALESMAN_CODE", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(item.SalesRep, "")
                    cmd.Parameters.Add("@SALESMAN_PERC", SqlDbType.Decimal).Value = ValueParse.ToDec(item.RepPerc, 0D)
                    cmd.Parameters.Add("@SALESMAN_AMT", SqlDbType.Decimal).Value = ValueParse.ToDec(item.CommissionAmt, 0D)

                    cmd.Parameters.Add("@LINE_ROUNDING", SqlDbType.Decimal).Value = ValueParse.ToDec(item.roundingAmt, 0D)

                    cmd.Parameters.Add("@FROM_DOC_REF", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(item.fromDocRef, "")
                    cmd.Parameters.Add("@FROM_TRN", SqlDbType.Int).Value = ValueParse.ToInt(item.fromTranID, 0)
                    ' PACKAGE_TRN is always sent as 0.
                    cmd.Parameters.Add("@PACKAGE_TRN", SqlDbType.Int).Value = 0  ' fixing empty text when sending empty value
                    cmd.Parameters.Add("@comment", SqlDbType.NVarChar).Value = ValueParse.ToStr(item.itemNote, "")
                    ' Convert.ToInt32 turns the decimal identity into the line id; a non-positive
                    ' value is treated as a failed insert.
                    Dim newTranId As Integer = Convert.ToInt32(cmd.ExecuteScalar())

                    If newTranId <= 0 Then
                        Throw New ApplicationException("Failed to generate detail transaction ID.")
                    End If

                    ' The new id is written back to the in-memory item so the expiry call and the
                    ' later stock update refer to this row.
                    item.TranId = newTranId

                    ' Expiry handling applies only to items typed ExpiryItem that have a positive
                    ' base-unit quantity and an expiry date. For example, qty 2 with factor 12
                    ' gives unitQty 24, while factor 0 gives 0 and skips the call.
                    If String.Equals(item.ItemType, "ExpiryItem", StringComparison.OrdinalIgnoreCase) Then
                        Dim unitQty = ValueParse.ToDec(item.Qty, 0D) * ValueParse.ToDec(item.Factor, 0D)
                        If unitQty > 0 AndAlso item.expDate IsNot Nothing Then
                            Dim obj As New cls_expiry_item()

                            ' A separate command on the same connection and transaction keeps the
                            ' insert command's text and parameters intact for the next item.
                            Using updateCmd As SqlCommand = cmd.Connection.CreateCommand()
                                updateCmd.Transaction = cmd.Transaction
                                ' The call receives the document's status, type and location and
                                ' the new line id, so its expiry record is tied to this detail
                                ' row.
                                obj.Update_Expiry_Sold_Item(updateCmd, item.ItemCode, ValueParse.ToStr(item.Barcode, ""), item.expDate, ValueParse.ToStr(item.BatchRef, ""), doc.docRef, newTranId, doc.docType, unitQty, doc.InvCode, doc.status, item.proDate)
                            End Using
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception
            Throw New ApplicationException("SaveItems failed: " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This replaces the stored payment rows for the document. The delete covers every branch,
    ''' while each inserted row takes the allocation's own branch when one is
    ''' set.
    ''' </summary>
    Private Shared Sub SavePaymentAllocations(con As SqlConnection,
                                              trn As SqlTransaction,
                                              doc As DocumentMasterModel,
                                              allocations As List(Of SalesInvoicePaymentAllocation))
        ' A Nothing list leaves the stored rows untouched; an empty list still deletes them and
        ' inserts nothing.
        If allocations Is Nothing Then Return

        Using cmd = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0

            cmd.CommandText =
                "DELETE FROM cl_sales_invoice_payment " &
                "WHERE doc_ref=@doc_ref;"
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc.docRef
            cmd.ExecuteNonQuery()

            ' COL_LENGTH lets one batch serve databases with and without the doc_date column;
            ' @doc_date is always sent and goes unused when the column is absent.
            cmd.CommandText =
                "IF COL_LENGTH('dbo.cl_sales_invoice_payment','doc_date') IS NOT NULL" & vbLf &
                "BEGIN" & vbLf &
                "    INSERT INTO cl_sales_invoice_payment" & vbLf &
                "    (doc_ref, branch_code, amount, payment_code, payment_class, payment_acc_ref, cheque_ref, cheque_date, bank_name, tran_type, user_code, pos_id, doc_date)" & vbLf &
                "    VALUES" & vbLf &
                "    (@doc_ref, @branch_code, @amount, @payment_code, @payment_class, @payment_acc_ref, @cheque_ref, @cheque_date, @bank_name, @tran_type, @user_code, @pos_id, @doc_date)" & vbLf &
                "END" & vbLf &
                "ELSE" & vbLf &
                "BEGIN" & vbLf &
                "    INSERT INTO cl_sales_invoice_payment" & vbLf &
                "    (doc_ref, branch_code, amount, payment_code, payment_class, payment_acc_ref, cheque_ref, cheque_date, bank_name, tran_type, user_code, pos_id)" & vbLf &
                "    VALUES" & vbLf &
                "    (@doc_ref, @branch_code, @amount, @payment_code, @payment_class, @payment_acc_ref, @cheque_ref, @cheque_date, @bank_name, @tran_type, @user_code, @pos_id)" & vbLf &
                "END"

            For Each allocation In allocations
                If allocation Is Nothing Then Continue For
                ' Zero-amount allocations are skipped, as in HasPaymentAllocations and the posting
                ' loop, so no zero rows are stored.
                If ValueParse.ToDec(allocation.Amount, 0D) = 0D Then Continue For

                ' A nonzero allocation without a payment account aborts the whole save, naming the
                ' payment class in the message.
                If String.IsNullOrWhiteSpace(allocation.PaymentAccRef) Then
                    Throw New ApplicationException("Payment account is missing for payment method: " & ValueParse.ToStr(allocation.PaymentClass, ""))
                End If

                cmd.Parameters.Clear()
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc.docRef
                ' Branch falls back to the document branch, the user to the global usr_id, the POS
                ' id to the global pos_id, and tran_type to "SA".
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(allocation.BranchCode, doc.branchCode)
                cmd.Parameters.Add("@amount", SqlDbType.Decimal).Value = ValueParse.ToDec(allocation.Amount, 0D)
                cmd.Parameters.Add("@payment_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(allocation.PaymentCode, "")
                cmd.Parameters.Add("@payment_class", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(allocation.PaymentClass, "")
                cmd.Parameters.Add("@payment_acc_ref", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(allocation.PaymentAccRef, "")
                cmd.Parameters.Add("@cheque_ref", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(allocation.ChequeRef, "")
                ' The cheque date is sent as DBNull when it is Nothing or renders as blank text.
                Dim chequeDateValue As Object =
                    If(allocation.ChequeDate Is Nothing OrElse
                       String.IsNullOrWhiteSpace(ValueParse.ToStr(allocation.ChequeDate, "")),
                       DBNull.Value,
                       allocation.ChequeDate)
                cmd.Parameters.Add("@cheque_date", SqlDbType.DateTime).Value = chequeDateValue
                cmd.Parameters.Add("@bank_name", SqlDbType.NVarChar, 200).Value = ValueParse.ToStr(allocation.BankName, "")
                cmd.Parameters.Add("@tran_type", SqlDbType.VarChar, 20).Value = ValueParse.ToStr(allocation.TranType, "SA")
                cmd.Parameters.Add("@user_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(doc.userID, usr_id)
                cmd.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(allocation.PosId, pos_id)
                ' An unset allocation date (Date.MinValue) takes the document date.
                cmd.Parameters.Add("@doc_date", SqlDbType.DateTime).Value = If(allocation.DocDate = Date.MinValue, doc.docDate, allocation.DocDate)
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Posts an invoice settled across several payment methods: one entry per nonzero allocation to
    ''' its payment account, then sales, VAT and discount entries as in PostAccounting, but no
    ''' customer entry. The allocations must add up to the payable amount within 0.01, or the save
    ''' fails.
    ''' </summary>
    Private Shared Sub PostAccountingWithPaymentAllocations(con As SqlConnection,
                                                            trn As SqlTransaction,
                                                            doc As DocumentMasterModel,
                                                            allocations As List(Of SalesInvoicePaymentAllocation))
        ' A missing or empty list falls back to the single-account posting.
        If allocations Is Nothing OrElse allocations.Count = 0 Then
            PostAccounting(con, trn, doc)
            Return
        End If

        Using cmd = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0

            ' The doc values are defaults that the stored header row overrides. doc.DiscountAmount
            ' is overwritten with the stored DISC_AMT, so anything later in this save sees the
            ' header value.
            Dim netAmount As Decimal = doc.NetAmount
            Dim vatAmount As Decimal = doc.VatAmount
            ' A zero currency rate is posted as 1.
            Dim invrate As Decimal = If(doc.currencyRate = 0, 1D, CType(doc.currencyRate, Decimal))
            cmd.CommandText = "SELECT ISNULL(BASE_AMT,0), ISNULL(vat_amt,0), ISNULL(DISC_AMT,0) FROM SO_IN_HEADER WHERE DOC_REF = @doc_ref"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", doc.docRef)

            Using reader As SqlDataReader = cmd.ExecuteReader()
                If reader.Read() Then
                    netAmount = ValueParse.ToDec(reader(0), netAmount)
                    vatAmount = ValueParse.ToDec(reader(1), vatAmount)
                    doc.DiscountAmount = ValueParse.ToDec(reader(2), doc.DiscountAmount)
                End If
            End Using

            ' Null allocations are left out of the total, and zero amounts add nothing to it.
            Dim totalAllocated As Decimal = allocations.Where(
                Function(p)
                    Return p IsNot Nothing
                End Function).Sum(
                Function(p)
                    Return ValueParse.ToDec(p.Amount, 0D)
                End Function)
            ' doc.NetAmount is passed as the document net, so whenever it is nonzero it is the
            ' payable amount. Example: NetAmount 115 with allocations 60 + 55 = 115 passes, while
            ' allocations totalling 110 fail with "(110) must equal invoice payable amount (115)".
            Dim invoicePayableAmount As Decimal = ResolveInvoicePayableAmount(netAmount, vatAmount, doc.NetAmount, totalAllocated)
            If Not AmountsMatch(totalAllocated, invoicePayableAmount) Then
                Throw New ApplicationException("Payment allocation total (" & totalAllocated.ToString("0.###") & ") must equal invoice payable amount (" & invoicePayableAmount.ToString("0.###") & ").")
            End If

            ' Line discounts come from the total_line_discount column that SaveItems filled from
            ' item.Discount.
            Dim lineDiscountTotal As Decimal = 0D
            cmd.CommandText = "SELECT ISNULL(SUM(ISNULL(total_line_discount,0)),0) FROM SO_IN_DETAIL WHERE DOC_REF = @doc_ref"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", doc.docRef)
            Dim lineDiscountObj As Object = cmd.ExecuteScalar()
            If lineDiscountObj IsNot Nothing AndAlso Not IsDBNull(lineDiscountObj) Then
                lineDiscountTotal = ValueParse.ToDec(lineDiscountObj, 0D)
            End If

            Dim salesAccRef As String = ""
            Dim posVatAccRef As String = ""
            Dim posDiscountAccRef As String = ""

            ' Accounts are read first from the posmaster row of the global pos_id, so the posting
            ' accounts depend on the terminal running the save, not on the document.
            cmd.CommandText =
                "SELECT ISNULL(sales_acc_ref,''), " & vbLf &
                "        ISNULL(pos_vat_acc_ref,''), " & vbLf &
                "        ISNULL(pos_discount_acc_ref,'')" & vbLf &
                " FROM posmaster WHERE pos_id=@pid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@pid", pos_id)

            Using r = cmd.ExecuteReader()
                If r.Read() Then
                    salesAccRef = r.GetString(0)
                    posVatAccRef = r.GetString(1)
                    posDiscountAccRef = r.GetString(2)
                End If
            End Using

            ' Empty terminal settings fall back to the Sales_Acc_ref and pos_vat_Acc_ref system
            ' parameters; the discount account has no fallback.
            If String.IsNullOrWhiteSpace(salesAccRef) Then
                salesAccRef = ValueParse.ToStr(get_system_parameter_value("Sales_Acc_ref"), "")
            End If

            If String.IsNullOrWhiteSpace(posVatAccRef) Then
                posVatAccRef = ValueParse.ToStr(get_system_parameter_value("pos_vat_Acc_ref"), "")
            End If

            If String.IsNullOrWhiteSpace(salesAccRef) Then Throw New ApplicationException("Sales account is not configured.")
            ' A VAT account is required only when the header VAT is nonzero, negative or positive.
            If vatAmount <> 0D AndAlso String.IsNullOrWhiteSpace(posVatAccRef) Then Throw New ApplicationException("VAT account is not configured.")

            Dim tran As New DoubleEntery With {
                .tran_date = doc.docDate,
                .from_doc_ref = doc.docRef,
                .from_doc_type = doc.docType,
                .sub_code = doc.entityMaster.CustomerCode,
                .sub_name = doc.entityMaster.Name,
                .Description = ValueParse.ToStr(doc.Remarks, ""),
                .Enteries = New List(Of AccountEntery)
            }

            With tran
                For Each payment In allocations
                    ' Same skip and account rule as SavePaymentAllocations, checked again because
                    ' SavePaymentRows may be False, in which case those rows were never validated.
                    If payment Is Nothing OrElse ValueParse.ToDec(payment.Amount, 0D) = 0D Then Continue For
                    If String.IsNullOrWhiteSpace(payment.PaymentAccRef) Then
                        Throw New ApplicationException("Payment account is missing for payment method: " & ValueParse.ToStr(payment.PaymentClass, ""))
                    End If

                    ' Each payment entry is the allocation amount in the document currency at the
                    ' invoice rate, described with the payment class or, when that is blank, the
                    ' document reference.
                    .Enteries.Add(New AccountEntery() With {
                        .user_id = doc.userID,
                        .curr_code = doc.currencyCode,
                        .rate = invrate,
                        .amt = ValueParse.ToDec(payment.Amount, 0D),
                        .acc_ref = payment.PaymentAccRef,
                        .descr = "Sales Invoice Payment : " & ValueParse.ToStr(payment.PaymentClass, doc.docRef)
                    })
                Next

                Dim discountToCredit As Decimal = 0D
                ' The discount is split out only when the terminal has a discount account;
                ' otherwise discountToCredit stays 0 and the sales entry is just payable less VAT.
                If posDiscountAccRef <> "" Then
                    discountToCredit = doc.DiscountAmount + lineDiscountTotal
                End If

                ' Sales entry example: payable 115, VAT 15 and split discount 10 give (-115 + 15)
                ' - 10 = -110. With payments totalling 115, the VAT entry -15 and the discount
                ' entry +10, the entries net to zero.
                .Enteries.Add(New AccountEntery() With {
                    .user_id = doc.userID,
                    .curr_code = doc.currencyCode,
                    .rate = invrate,
                    .amt = (-invoicePayableAmount + vatAmount) - discountToCredit,
                    .acc_ref = salesAccRef,
                    .descr = tran.Description
                })

                ' The VAT entry is skipped when VAT is zero; the check above has already thrown
                ' when VAT is nonzero and no account was found.
                If vatAmount <> 0D AndAlso posVatAccRef <> "" Then
                    .Enteries.Add(New AccountEntery() With {
                        .user_id = doc.userID,
                        .curr_code = doc.currencyCode,
                        .rate = invrate,
                        .amt = -vatAmount,
                        .acc_ref = posVatAccRef,
                        .descr = tran.Description
                    })
                End If

                ' The discount entry carries the same amount taken out of the sales entry, which
                ' keeps the transaction balanced.
                If discountToCredit > 0 Then
                    .Enteries.Add(New AccountEntery() With {
                        .user_id = doc.userID,
                        .curr_code = doc.currencyCode,
                        .rate = invrate,
                        .amt = discountToCredit,
                        .acc_ref = posDiscountAccRef,
                        .descr = tran.Description
                    })
                End If

            End With

            ' Update_Tran writes the entries on the same connection and transaction; a False
            ' result becomes an exception carrying the library's last failure message.
            If Not Accounts.Transactions.Update_Tran(tran, con, trn, usr_id, Default_Currency_Code, Accounts.Transactions.EnteryMode.NormalEntery) Then
                Throw New ApplicationException(Accounts.Transactions.GetLastFailureMessage("Failed to post Sales Invoice accounting."))
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Posts an invoice against one account: the customer's ledger account for credit documents, or
    ''' the payment account otherwise. That account receives +payable, balanced by sales, VAT and
    ''' discount entries.
    ''' </summary>
    Private Shared Sub PostAccounting(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel)
        Using cmd = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0

            Dim netAmount As Decimal = doc.NetAmount
            Dim vatAmount As Decimal = doc.VatAmount
            ' A zero currency rate is posted as 1.
            Dim invrate As Decimal = If(doc.currencyRate = 0, 1, CType(doc.currencyRate, Decimal))
            cmd.CommandText = "SELECT ISNULL(BASE_AMT,0), ISNULL(vat_amt,0), ISNULL(DISC_AMT,0) FROM SO_IN_HEADER WHERE DOC_REF = @doc_ref"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", doc.docRef)

            Using reader As SqlDataReader = cmd.ExecuteReader()
                If reader.Read() Then
                    netAmount = ValueParse.ToDec(reader(0), netAmount)
                    vatAmount = ValueParse.ToDec(reader(1), vatAmount)
                    doc.DiscountAmount = ValueParse.ToDec(reader(2), doc.DiscountAmount)
                End If
            End Using

            ' No allocation total is passed, so the result is doc.NetAmount when nonzero and
            ' otherwise the stored header base; VAT is never added to the base on this path.
            Dim invoicePayableAmount As Decimal = ResolveInvoicePayableAmount(netAmount, vatAmount, doc.NetAmount)
            Dim lineDiscountTotal As Decimal = 0D
            cmd.CommandText = "SELECT ISNULL(SUM(ISNULL(total_line_discount,0)),0) FROM SO_IN_DETAIL WHERE DOC_REF = @doc_ref"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", doc.docRef)
            Dim lineDiscountObj As Object = cmd.ExecuteScalar()
            If lineDiscountObj IsNot Nothing AndAlso Not IsDBNull(lineDiscountObj) Then
                lineDiscountTotal = ValueParse.ToDec(lineDiscountObj, 0D)
            End If

            Dim salesAccRef As String = ""
            Dim VatAccRef As String = ""
            Dim PosDiscountAccRef As String = ""

            cmd.CommandText = "SELECT ISNULL(sales_acc_ref,''), 
        ISNULL(pos_vat_acc_ref,''), 
        ISNULL(pos_discount_acc_ref,'')
 FROM posmaster WHERE pos_id=@pid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@pid", pos_id)

            Using r = cmd.ExecuteReader()
                If r.Read() Then
                    salesAccRef = r.GetString(0)
                    VatAccRef = r.GetString(1)
                    PosDiscountAccRef = r.GetString(2)
                End If
            End Using

            ' The VAT account falls back to the pos_vat_Acc_ref parameter when the terminal's
            ' value is empty, with IsNull supplying an empty string for a null parameter.
            If VatAccRef = "" Then
                VatAccRef = IsNull(get_system_parameter_value("pos_vat_Acc_ref"), "")
            End If

            If String.IsNullOrWhiteSpace(salesAccRef) Then
                salesAccRef = ValueParse.ToStr(get_system_parameter_value("Sales_Acc_ref"), "")
            End If

            If String.IsNullOrWhiteSpace(salesAccRef) Then
                Throw New ApplicationException("Sales account is not configured for sales invoice posting.")
            End If

            ' Only positive VAT needs an account here, and only positive VAT gets an entry below.
            If vatAmount > 0D AndAlso String.IsNullOrWhiteSpace(VatAccRef) Then
                Throw New ApplicationException("VAT account is not configured for sales invoice posting.")
            End If

            Dim CustAccRef As String = ""
            Dim resolvedCustomerAccRef As String = ""
            ' For credit documents the account is read from cust_master, where
            ' EnsurePaymentAccount stored or created it earlier in this transaction; otherwise the
            ' payment account must exist in acc_master.
            If IsCreditPaymentAccount(doc.PaymentAccRef) Then
                resolvedCustomerAccRef = ReadCustomerAccountRef(cmd, doc.entityMaster.CustomerCode)
                If String.IsNullOrWhiteSpace(resolvedCustomerAccRef) Then
                    Throw New ApplicationException("Customer account is not configured for credit sales invoice customer: " & doc.entityMaster.CustomerCode)
                End If
                CustAccRef = resolvedCustomerAccRef
            Else
                CustAccRef = ValueParse.ToStr(doc.PaymentAccRef, "").Trim()
                EnsurePostingAccountExists(cmd, CustAccRef, "Sales invoice payment")
            End If

            ' The journal header carries the document date, reference, type and customer, and the
            ' remarks serve as the description of every entry.
            Dim tran As New DoubleEntery With {
                .tran_date = doc.docDate,
                .from_doc_ref = doc.docRef,
                .from_doc_type = doc.docType,
                .sub_code = doc.entityMaster.CustomerCode,
                .sub_name = doc.entityMaster.Name,
                .Description = CStr(IsNull(doc.Remarks, "")),
                .Enteries = New List(Of AccountEntery)
            }

            With tran
                Dim discountToCredit As Decimal = 0D
                If PosDiscountAccRef <> "" Then
                    discountToCredit = doc.DiscountAmount + lineDiscountTotal
                End If

                ' Example: payable 115, VAT 15, a discount account set, header discount 4 and line
                ' discounts 6. This gives +115 here, then (-115 + 15) - 10 = -110 to sales, -15 to
                ' VAT and +10 to discount, netting to zero.
                .Enteries.Add(New AccountEntery() With {
                    .user_id = doc.userID,
                    .curr_code = doc.currencyCode,
                    .rate = invrate,
                    .amt = invoicePayableAmount,
                    .acc_ref = CustAccRef,
                    .descr = tran.Description
                })

                .Enteries.Add(New AccountEntery() With {
                    .user_id = doc.userID,
                    .curr_code = doc.currencyCode,
                    .rate = invrate,
                    .amt = (-invoicePayableAmount + vatAmount) - discountToCredit,
                    .acc_ref = salesAccRef,
                    .descr = tran.Description
                })

                If vatAmount > 0D AndAlso VatAccRef <> "" Then
                    .Enteries.Add(New AccountEntery() With {
                        .user_id = doc.userID,
                        .curr_code = doc.currencyCode,
                        .rate = invrate,
                        .amt = -vatAmount,
                        .acc_ref = VatAccRef,
                        .descr = tran.Description
                    })
                End If

                If discountToCredit > 0 Then
                    .Enteries.Add(New AccountEntery() With {
                        .user_id = doc.userID,
                        .curr_code = doc.currencyCode,
                        .rate = invrate,
                        .amt = discountToCredit,
                        .acc_ref = PosDiscountAccRef,
                        .descr = tran.Description
                    })
                End If

            End With
            ' The entries are written on the same transaction; a False result becomes an exception
            ' with the library's last failure message.
            If Not Accounts.Transactions.Update_Tran(tran, con, trn, usr_id, Default_Currency_Code, Accounts.Transactions.EnteryMode.NormalEntery) Then
                Throw New ApplicationException(Accounts.Transactions.GetLastFailureMessage("Failed to post Sales Invoice accounting."))
            End If
        End Using
    End Sub

    ''' <summary>
    ''' This posts a credit note. The customer or payment account is credited the header base, sales
    ''' return is debited the base less VAT plus any discount, VAT is debited, and
    ''' the discount account is credited. Example at rate 1: base 115, VAT 15, discount 10 gives
    ''' -115, +110, +15 and -10.
    ''' </summary>
    Private Shared Function PostCreditNoteAccounting(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel) As Boolean
        Try
            ' Returns False for a missing connection, doc, status, reference, customer or customer
            ' code, which SaveCore turns into a failure; a status other than "P" returns True
            ' without posting.
            If con Is Nothing OrElse doc Is Nothing Then Return False
            If String.IsNullOrWhiteSpace(doc.status) Then Return False
            If doc.status <> "P" Then Return True
            If String.IsNullOrWhiteSpace(doc.docRef) Then Return False
            If doc.entityMaster Is Nothing Then Return False
            If String.IsNullOrWhiteSpace(doc.entityMaster.CustomerCode) Then Return False

            ' One command enlisted in the save transaction is reused for every query below, with
            ' its parameters cleared before each.
            Dim cmd As New SqlCommand("", con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0

            Dim sFrom = "PostCreditNoteAccounting"

            Dim BaseNetAmt As Decimal = 0D
            Dim VatAmt As Decimal = 0D
            Dim Rate As Decimal = 1D
            Dim HeaderDisc As Decimal = 0D

            cmd.Parameters.Clear()
            ' Amounts come from the stored header, not from doc; a missing row leaves them at
            ' zero, and a null rate column reads as 1 in SQL.
            cmd.CommandText = "SELECT ISNULL(base_amt,0),ISNULL(vat_amt,0),ISNULL(rate,1),ISNULL(disc_amt,0) FROM so_IN_header WHERE doc_ref=@doc_ref"
            cmd.Parameters.AddWithValue("@doc_ref", doc.docRef)

            Using r As SqlDataReader = cmd.ExecuteReader()
                If r.Read() Then
                    BaseNetAmt = ValueParse.ToDec(r(0), 0D)
                    VatAmt = ValueParse.ToDec(r(1), 0D)
                    Rate = ValueParse.ToDec(r(2), 0D)
                    HeaderDisc = ValueParse.ToDec(r(3), 0D)
                End If
            End Using
            ' A null or zero header rate becomes 1 before it is used as the fallback entry rate.
            If Rate = 0 Then Rate = 1

            Dim lineDiscountTotal As Decimal = 0D
            cmd.Parameters.Clear()
            ' For a credit note the line discount is disc_amt times item_qty, so disc_amt 2 on qty
            ' 3 counts as 6.
            cmd.CommandText = "SELECT ISNULL(SUM(ISNULL(disc_amt,0) * ISNULL(item_qty,0)),0) FROM so_IN_detail WHERE doc_ref=@doc_ref"
            cmd.Parameters.AddWithValue("@doc_ref", doc.docRef)
            Dim lineDiscountObj = cmd.ExecuteScalar()
            If lineDiscountObj IsNot Nothing AndAlso Not IsDBNull(lineDiscountObj) Then
                lineDiscountTotal = ValueParse.ToDec(lineDiscountObj, 0D)
            End If

            ' creditamt is the header discount plus line discounts, salesamt is the base without
            ' VAT, and the customer side takes the full base.
            Dim creditamt As Decimal = HeaderDisc + lineDiscountTotal
            Dim salesamt As Decimal = BaseNetAmt - VatAmt
            Dim totamt As Decimal = BaseNetAmt

            Dim SalesAccRef As String = ""
            Dim VatAccRef As String = ""
            Dim DiscountAccRef As String = ""
            cmd.Parameters.Clear()
            ' Accounts come from the terminal's posmaster row. Sales return falls back to the
            ' 'sales_return' param value and VAT to 'pos_vat_Acc_ref'; the discount account has no
            ' fallback.
            cmd.CommandText = "SELECT ISNULL(sales_return_acc_ref,''),ISNULL(pos_discount_acc_ref,''),ISNULL(pos_vat_acc_ref,'') FROM posmaster WHERE pos_id=@pos_id"
            cmd.Parameters.AddWithValue("@pos_id", pos_id)
            Using pr As SqlDataReader = cmd.ExecuteReader()
                If pr.Read() Then
                    SalesAccRef = Convert.ToString(pr(0))
                    DiscountAccRef = Convert.ToString(pr(1))
                    VatAccRef = Convert.ToString(pr(2))
                End If
            End Using
            If String.IsNullOrWhiteSpace(SalesAccRef) Then
                cmd.Parameters.Clear()
                cmd.CommandText = "SELECT valuee FROM param WHERE code='sales_return'"
                Dim o = cmd.ExecuteScalar()
                If o IsNot Nothing AndAlso Not IsDBNull(o) Then SalesAccRef = Convert.ToString(o)
            End If
            If String.IsNullOrWhiteSpace(VatAccRef) Then
                cmd.Parameters.Clear()
                cmd.CommandText = "SELECT valuee FROM param WHERE code='pos_vat_Acc_ref'"
                Dim o2 = cmd.ExecuteScalar()
                If o2 IsNot Nothing AndAlso Not IsDBNull(o2) Then VatAccRef = Convert.ToString(o2)
            End If

            ' tran_ref starts at 0 before Update_Tran runs.
            Dim tran As New DoubleEntery
            tran.tran_ref = 0
            tran.tran_date = doc.docDate
            tran.from_doc_ref = doc.docRef
            tran.from_doc_type = doc.docType
            tran.sub_code = doc.entityMaster.CustomerCode
            tran.sub_name = doc.entityMaster.Name
            tran.Description = Convert.ToString(IsNull(doc.Remarks, ""))
            tran.Enteries = New List(Of AccountEntery)

            ' Rate order: the document's currency rate, then the stored header rate, then 1.
            Dim invRate As Decimal = 1D
            If doc.currencyRate <> 0 Then
                invRate = CType(doc.currencyRate, Decimal)
            ElseIf Rate <> 0 Then
                invRate = Rate
            End If
            If invRate = 0 Then invRate = 1D

            Dim custAccRef As String = ""
            ' The customer side is resolved as in PostAccounting: credit documents use
            ' cust_master's acc_ref, and others use the payment account, which must exist.
            If IsCreditPaymentAccount(doc.PaymentAccRef) Then
                Dim resolvedCustomerAccRef As String = ReadCustomerAccountRef(cmd, doc.entityMaster.CustomerCode)
                If String.IsNullOrWhiteSpace(resolvedCustomerAccRef) Then
                    Throw New ApplicationException("Customer account is not configured for credit note customer: " & doc.entityMaster.CustomerCode)
                End If
                custAccRef = resolvedCustomerAccRef
            Else
                custAccRef = ValueParse.ToStr(doc.PaymentAccRef, "").Trim()
                EnsurePostingAccountExists(cmd, custAccRef, "Credit note payment")
            End If
            If String.IsNullOrWhiteSpace(custAccRef) Then Throw New ApplicationException("Credit account for CN not resolved.")

            Dim creditToCredit As Decimal = 0D
            ' The discount is split out only when it is positive and the terminal has a discount
            ' account.
            If creditamt > 0D AndAlso Not String.IsNullOrWhiteSpace(DiscountAccRef) Then creditToCredit = creditamt
            ' The sales return account is required whenever salesamt or the split discount is
            ' nonzero, since its entry is then added below.
            If (salesamt <> 0D OrElse creditToCredit <> 0D) AndAlso String.IsNullOrWhiteSpace(SalesAccRef) Then Throw New ApplicationException("Sales return account is not configured for credit note posting.")
            If VatAmt > 0D AndAlso String.IsNullOrWhiteSpace(VatAccRef) Then Throw New ApplicationException("VAT account is not configured for credit note posting.")

            With tran
                ' The credit note entries use the global usr_id, not doc.userID as the invoice
                ' postings do.
                .Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = doc.currencyCode, .rate = invRate, .amt = -totamt, .acc_ref = custAccRef, .descr = tran.Description})

                If (salesamt <> 0D OrElse creditToCredit <> 0D) AndAlso Not String.IsNullOrWhiteSpace(SalesAccRef) Then
                    .Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = doc.currencyCode, .rate = invRate, .amt = salesamt + creditToCredit, .acc_ref = SalesAccRef, .descr = tran.Description})
                End If

                If VatAmt > 0D AndAlso Not String.IsNullOrWhiteSpace(VatAccRef) Then
                    .Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = doc.currencyCode, .rate = invRate, .amt = VatAmt, .acc_ref = VatAccRef, .descr = tran.Description})
                End If
                ' The discount entry offsets the amount added to the sales return entry, keeping
                ' the transaction balanced.
                If creditToCredit > 0D Then
                    .Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = doc.currencyCode, .rate = invRate, .amt = -creditToCredit, .acc_ref = DiscountAccRef, .descr = tran.Description})
                End If
            End With

            If Not Accounts.Transactions.Update_Tran(tran, con, trn, usr_id, Default_Currency_Code, Accounts.Transactions.EnteryMode.NormalEntery) Then
                Throw New ApplicationException(Accounts.Transactions.GetLastFailureMessage("Failed to post Credit Note accounting."))
            End If


            cmd.Parameters.Clear()
            ' After posting, the header amount of the accounting transaction matched by
            ' tran.tran_ref is set to the sum of its positive drAmt lines, or 0 when there are
            ' none.
            cmd.CommandText = "UPDATE acc_tran_header SET amt = ISNULL((SELECT SUM(ISNULL(drAmt,0)) FROM acc_trans_master WHERE tran_ref=@ref AND ISNULL(drAmt,0)>0),0) WHERE tran_ref=@ref"
            cmd.Parameters.AddWithValue("@ref", tran.tran_ref)
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            Return True
        Catch ex As Exception
            ' Every failure, including Update_Tran's, is rethrown with the
            ' "PostCreditNoteAccounting:" prefix so SaveCore rolls back.
            Throw New ApplicationException("PostCreditNoteAccounting: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' This posts a debit note. The customer or payment account is debited the header base, the
    ''' otherRevenue parameter account is credited the base less VAT plus discount,
    ''' VAT is credited, and discount is debited. Example at rate 1: base 115, VAT 15 gives +115,
    ''' -100 and -15.
    ''' </summary>
    Private Shared Function PostDebitNoteAccounting(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel) As Boolean
        Try
            ' Same preconditions as the credit note: missing data returns False, and a status
            ' other than "P" returns True without posting.
            If con Is Nothing OrElse doc Is Nothing Then Return False
            If String.IsNullOrWhiteSpace(doc.status) Then Return False
            If doc.status <> "P" Then Return True
            If String.IsNullOrWhiteSpace(doc.docRef) Then Return False
            If doc.entityMaster Is Nothing Then Return False
            If String.IsNullOrWhiteSpace(doc.entityMaster.CustomerCode) Then Return False

            Using cmd = New SqlCommand("", con, trn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0

                Dim baseNetAmt As Decimal = 0D
                Dim vatAmt As Decimal = 0D
                Dim headerRate As Decimal = 1D
                Dim headerDisc As Decimal = 0D

                cmd.Parameters.Clear()
                ' Amounts come from the stored header; a missing row leaves them at zero, and a
                ' null rate reads as 1 in SQL.
                cmd.CommandText = "SELECT ISNULL(base_amt,0),ISNULL(vat_amt,0),ISNULL(rate,1),ISNULL(disc_amt,0) FROM so_IN_header WHERE doc_ref=@doc_ref"
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc.docRef
                Using r As SqlDataReader = cmd.ExecuteReader()
                    If r.Read() Then
                        baseNetAmt = ValueParse.ToDec(r(0), 0D)
                        vatAmt = ValueParse.ToDec(r(1), 0D)
                        headerRate = ValueParse.ToDec(r(2), 0D)
                        headerDisc = ValueParse.ToDec(r(3), 0D)
                    End If
                End Using

                ' A null or zero rate becomes 1 before it is used as the fallback rate.
                If headerRate = 0 Then headerRate = 1D

                Dim lineDiscountTotal As Decimal = 0D
                cmd.Parameters.Clear()
                ' Line discounts follow the credit-note rule: disc_amt times item_qty.
                cmd.CommandText = "SELECT ISNULL(SUM(ISNULL(disc_amt,0) * ISNULL(item_qty,0)),0) FROM so_IN_detail WHERE doc_ref=@doc_ref"
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc.docRef
                Dim lineDiscountObj = cmd.ExecuteScalar()
                If lineDiscountObj IsNot Nothing AndAlso Not IsDBNull(lineDiscountObj) Then
                    lineDiscountTotal = ValueParse.ToDec(lineDiscountObj, 0D)
                End If

                Dim creditAmount As Decimal = headerDisc + lineDiscountTotal
                Dim salesAmount As Decimal = baseNetAmt - vatAmt
                Dim totalPosted As Decimal = baseNetAmt

                Dim discountAccRef As String = ""
                Dim vatAccRef As String = ""

                cmd.Parameters.Clear()
                ' The debit note reads only the discount and VAT accounts from the terminal;
                ' revenue comes from the 'otherRevenue' param, which is required.
                cmd.CommandText = "SELECT ISNULL(pos_discount_acc_ref,''),ISNULL(pos_vat_acc_ref,'') FROM posmaster WHERE pos_id=@pos_id"
                cmd.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = pos_id
                Using pr As SqlDataReader = cmd.ExecuteReader()
                    If pr.Read() Then
                        discountAccRef = Convert.ToString(pr(0))
                        vatAccRef = Convert.ToString(pr(1))
                    End If
                End Using

                If String.IsNullOrWhiteSpace(vatAccRef) Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = "SELECT valuee FROM param WHERE code='pos_vat_Acc_ref'"
                    Dim vatObj = cmd.ExecuteScalar()
                    If vatObj IsNot Nothing AndAlso Not IsDBNull(vatObj) Then vatAccRef = Convert.ToString(vatObj)
                End If

                Dim otherRevenueAccRef As String = ""
                cmd.Parameters.Clear()
                cmd.CommandText = "SELECT valuee FROM param WHERE code='otherRevenue'"
                Dim otherRevenueObj = cmd.ExecuteScalar()
                If otherRevenueObj IsNot Nothing AndAlso Not IsDBNull(otherRevenueObj) Then
                    otherRevenueAccRef = Convert.ToString(otherRevenueObj)
                End If

                If String.IsNullOrWhiteSpace(otherRevenueAccRef) Then
                    Throw New ApplicationException("Other revenue account parameter is not configured.")
                End If

                Dim tran As New DoubleEntery
                tran.tran_ref = 0
                tran.tran_date = doc.docDate
                tran.from_doc_ref = doc.docRef
                tran.from_doc_type = doc.docType
                tran.sub_code = doc.entityMaster.CustomerCode
                tran.sub_name = doc.entityMaster.Name
                tran.Description = Convert.ToString(IsNull(doc.Remarks, ""))
                tran.Enteries = New List(Of AccountEntery)

                ' Rate order: document rate, then header rate, which is already 1 when stored as 0
                ' or null.
                Dim invRate As Decimal = CDec(If(doc.currencyRate = 0, headerRate, doc.currencyRate))
                If invRate = 0 Then invRate = 1D

                Dim custAccRef As String = ""
                ' The debit side is resolved as in PostAccounting: cust_master's acc_ref for
                ' credit documents, otherwise an existing payment account.
                If IsCreditPaymentAccount(doc.PaymentAccRef) Then
                    Dim resolvedCustomerAccRef As String = ReadCustomerAccountRef(cmd, doc.entityMaster.CustomerCode)
                    If String.IsNullOrWhiteSpace(resolvedCustomerAccRef) Then
                        Throw New ApplicationException("Customer account is not configured for debit note customer: " & doc.entityMaster.CustomerCode)
                    End If
                    custAccRef = resolvedCustomerAccRef
                Else
                    custAccRef = ValueParse.ToStr(doc.PaymentAccRef, "").Trim()
                    EnsurePostingAccountExists(cmd, custAccRef, "Debit note payment")
                End If
                If String.IsNullOrWhiteSpace(custAccRef) Then
                    Throw New ApplicationException("Debit note debit account could not be resolved.")
                End If

                Dim discountToCredit As Decimal = 0D
                If creditAmount > 0D AndAlso Not String.IsNullOrWhiteSpace(discountAccRef) Then
                    discountToCredit = creditAmount
                End If

                ' A VAT account is required only when VAT is positive, matching the condition for
                ' the VAT entry below.
                If vatAmt > 0D AndAlso String.IsNullOrWhiteSpace(vatAccRef) Then
                    Throw New ApplicationException("VAT account is not configured for debit note posting.")
                End If

                With tran
                    .Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = doc.currencyCode, .rate = invRate, .amt = totalPosted, .acc_ref = custAccRef, .descr = tran.Description})
                    ' Revenue takes -(base - VAT) - discount. With base 115, VAT 15 and a split
                    ' discount of 5 this is -100 - 5 = -105, and the discount entry +5 brings the
                    ' total back to zero.
                    .Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = doc.currencyCode, .rate = invRate, .amt = -salesAmount - discountToCredit, .acc_ref = otherRevenueAccRef, .descr = tran.Description})

                    If vatAmt > 0D AndAlso Not String.IsNullOrWhiteSpace(vatAccRef) Then
                        .Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = doc.currencyCode, .rate = invRate, .amt = -vatAmt, .acc_ref = vatAccRef, .descr = tran.Description})
                    End If

                    If discountToCredit > 0D Then
                        .Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = doc.currencyCode, .rate = invRate, .amt = discountToCredit, .acc_ref = discountAccRef, .descr = tran.Description})
                    End If
                End With

                ' The entries post on the save transaction; a False result becomes an exception
                ' with the library's last failure message.
                If Not Accounts.Transactions.Update_Tran(tran, con, trn, usr_id, Default_Currency_Code, Accounts.Transactions.EnteryMode.NormalEntery) Then
                    Throw New ApplicationException(Accounts.Transactions.GetLastFailureMessage("Failed to post Debit Note accounting."))
                End If

                cmd.Parameters.Clear()
                ' As for credit notes, the accounting header amount is reset to the sum of the
                ' positive drAmt lines of tran.tran_ref.
                cmd.CommandText = "UPDATE acc_tran_header SET amt = ISNULL((SELECT SUM(ISNULL(drAmt,0)) FROM acc_trans_master WHERE tran_ref=@ref AND ISNULL(drAmt,0)>0),0) WHERE tran_ref=@ref"
                cmd.Parameters.Add("@ref", SqlDbType.Int).Value = tran.tran_ref
                cmd.ExecuteNonQuery()
            End Using

            Return True
        Catch ex As Exception
            ' Failures are rethrown with the "PostDebitNoteAccounting:" prefix so SaveCore rolls
            ' back.
            Throw New ApplicationException("PostDebitNoteAccounting: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the credit note's stock movement through the UPDATESC_TRAN_CREDITNOTE stored
    ''' procedure, passing the reference with the document month as two digits and the year as four
    ''' (month 3 gives "03"). Failures are logged to the event log under this class's name and
    ''' rethrown unchanged, so SaveCore still rolls back.
    ''' </summary>
    Private Shared Sub UpdateCreditNoteStock(con As SqlConnection, trn As SqlTransaction, doc As DocumentMasterModel)
        Dim sFrom = "UpdateCreditNoteStock"

        Try
            ' A missing connection, doc or reference returns without touching stock.
            If con Is Nothing OrElse doc Is Nothing Then Exit Sub
            If String.IsNullOrWhiteSpace(doc.docRef) Then Exit Sub

            Dim prd As String = doc.docDate.Month.ToString("00")
            Dim yeear As String = doc.docDate.Year.ToString("0000")

            Using scmd As New SqlCommand("UPDATESC_TRAN_CREDITNOTE", con, trn)
                scmd.CommandType = CommandType.StoredProcedure
                scmd.CommandTimeout = 0
                scmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc.docRef
                scmd.Parameters.Add("@prd", SqlDbType.VarChar, 50).Value = prd
                scmd.Parameters.Add("@year", SqlDbType.VarChar, 50).Value = yeear
                scmd.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message(sFrom & " failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
            Throw
        End Try
    End Sub

    Private Shared Sub UpdateStock(con As SqlConnection,
                                   trn As SqlTransaction,
                                   doc As DocumentMasterModel)

        Using cmd = con.CreateCommand()
            cmd.Transaction = trn
            cmd.CommandTimeout = 0
            Dim prd = doc.docDate.Year.ToString("0000")
            Dim month = doc.docDate.Month.ToString("00")
            ' Lines are filtered exactly as in SaveItems, so every line processed here carries the
            ' TranId assigned there.
            For Each item In doc.items
                If item Is Nothing Then Continue For
                If String.IsNullOrWhiteSpace(item.ItemCode) Then Continue For
                If String.IsNullOrWhiteSpace(item.Unit) Then Continue For

                cmd.CommandText = "IN_Minus_Stock"
                cmd.CommandType = CommandType.StoredProcedure

                cmd.Parameters.Clear()

                cmd.Parameters.AddWithValue("@DOC_REF", doc.docRef)
                cmd.Parameters.AddWithValue("@year", prd)
                cmd.Parameters.AddWithValue("@prd", month)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc.docType)

                cmd.Parameters.AddWithValue("@ITEM_CODE", item.ItemCode)
                cmd.Parameters.AddWithValue("@ITEM_QTY", item.Qty)
                ' A zero factor is sent as 1, so qty 5 with factor 0 is passed as factor 1,
                ' although SaveItems stored the raw 0.
                cmd.Parameters.AddWithValue("@ITEM_FACTOR", If(item.Factor = 0, 1, item.Factor))
                cmd.Parameters.AddWithValue("@RATE", doc.currencyRate)
                ' @price receives the unit price through Code.Currency, while @fprice receives the
                ' raw UnitPrice.
                cmd.Parameters.AddWithValue("@price", Code.Currency(item.UnitPrice, False))
                cmd.Parameters.AddWithValue("@DOC_DATE", doc.docDate)
                cmd.Parameters.AddWithValue("@UNIT", item.Unit)
                cmd.Parameters.AddWithValue("@locn_code", doc.InvCode)
                cmd.Parameters.AddWithValue("@barcode", item.Barcode)
                cmd.Parameters.AddWithValue("@cus_supp", doc.entityMaster.CustomerCode)
                cmd.Parameters.AddWithValue("@anal1", "")

                cmd.Parameters.AddWithValue("@USR", doc.userID)
                cmd.Parameters.AddWithValue("@fprice", item.UnitPrice)
                cmd.Parameters.AddWithValue("@total_line_discount", item.Discount)
                cmd.Parameters.AddWithValue("@item_cost", item.Cost)
                ' @LINE_TRN links the stock movement to its detail row through the TranId set in
                ' SaveItems, which is why SaveItems must run first.
                cmd.Parameters.AddWithValue("@LINE_TRN", item.TranId)
                cmd.ExecuteNonQuery()

                cmd.CommandText = "Update_SC_STAT"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.Clear()

                ' The statistics location falls back to the branch code when InvCode is empty,
                ' while IN_Minus_Stock above receives doc.InvCode as it is.
                cmd.Parameters.AddWithValue("@LOCN_CODE", ValueParse.ToStr(doc.InvCode, doc.branchCode))
                cmd.Parameters.AddWithValue("@year", prd)
                cmd.Parameters.AddWithValue("@prd", month)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc.docType)
                cmd.Parameters.AddWithValue("@ITEM", item.ItemCode)
                cmd.Parameters.AddWithValue("@USR", doc.userID)

                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

End Class
