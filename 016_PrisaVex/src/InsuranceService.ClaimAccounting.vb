' Validates and posts the ledger side of insurance claim status changes, and writes the claim
' detail amounts and the status audit log that those changes rely on. For Paid, Rejected and
' Written Off statuses, validation checks the log schema, the amount and the receivable,
' settlement or write-off accounts. Posting then builds a balanced two-line journal through the
' shared Update_Tran call and stores its document and transaction refs on the status log row. A
' reversal swaps the original debit and credit accounts and links the reversal log row and the
' original log row to each other. Every database step runs on the caller's connection and
' transaction, and posting needs a positive status-log id such as InsertClaimStatusLog returns.
Imports System.Data.SqlClient

Partial Public NotInheritable Class InsuranceService

    ''' <summary>
    ''' Throws an ApplicationException with a user-facing message at the first failed check, so a
    ''' caller that validates before writing anything can abort the status change before amounts,
    ''' logs or journals are touched. It returns silently for a null request or any status that
    ''' carries no accounting. The checks run in a fixed order: log schema, then a positive amount,
    ''' then the receivable account, then the status-specific counter account.
    ''' </summary>
    Private Shared Sub ValidateClaimAccountingRequirements(request As ClaimStatusChangeRequest, detail As DataRow, actionAmount As Decimal, con As SqlConnection, trn As SqlTransaction)
        If request Is Nothing OrElse Not IsClaimAccountingStatus(request.NewStatus) Then
            Return
        End If

        ' The schema check comes before any account lookups so that an old database fails with an
        ' upgrade message rather than failing later, when the accounting refs are written back to
        ' the log.
        EnsureClaimAccountingMetadataAvailable(con, trn)

        If actionAmount <= 0D Then
            Throw New ApplicationException("Accounting action amount must be greater than zero.")
        End If

        ' The receivable comes from the claim row's own acc_ref when it is present, otherwise from
        ' the insurance company record, and it is the credit side of every accounting status
        ' posted below.
        Dim receivableAccRef As String = ResolveInsuranceReceivableAccountRef(detail, con, trn)
        If String.IsNullOrWhiteSpace(receivableAccRef) Then
            Throw New ApplicationException("Selected insurance claim does not have a linked insurance receivable account.")
        End If

        If Not AccountRefExists(receivableAccRef, con, trn) Then
            Throw New ApplicationException("Insurance receivable account is not found: " & receivableAccRef)
        End If

        Select Case request.NewStatus
            Case ClaimStatusPaid
                ' The normalised value is written back onto the request, so
                ' PostClaimActionAccountingIfNeeded later debits the same account text that passed
                ' these checks.
                request.SettlementAccountRef = SafeText(request.SettlementAccountRef)
                If String.IsNullOrWhiteSpace(request.SettlementAccountRef) Then
                    Throw New ApplicationException("Please choose the settlement cash/bank account before marking the claim as paid.")
                End If
                If Not AccountRefExists(request.SettlementAccountRef, con, trn) Then
                    Throw New ApplicationException("Settlement account is not found: " & request.SettlementAccountRef)
                End If
                ' The comparison ignores case, so "AR01" and "ar01" count as the same account;
                ' equal debit and credit accounts would yield a journal that moves nothing.
                If String.Equals(request.SettlementAccountRef, receivableAccRef, StringComparison.OrdinalIgnoreCase) Then
                    Throw New ApplicationException("Settlement account cannot be the same as the insurance receivable account.")
                End If
            Case ClaimStatusRejected, ClaimStatusWrittenOff
                ' Rejected and Written Off share this check because both debit the insurance
                ' company's write-off account in PostClaimActionAccountingIfNeeded.
                Dim writeOffAccRef As String = ResolveInsuranceWriteOffAccountRef(detail, con, trn)
                If String.IsNullOrWhiteSpace(writeOffAccRef) Then
                    Throw New ApplicationException("Please configure the insurance company's write-off account before rejecting or writing off claims.")
                End If
                If Not AccountRefExists(writeOffAccRef, con, trn) Then
                    Throw New ApplicationException("Insurance write-off account is not found: " & writeOffAccRef)
                End If
                If String.Equals(writeOffAccRef, receivableAccRef, StringComparison.OrdinalIgnoreCase) Then
                    Throw New ApplicationException("Insurance write-off account cannot be the same as the receivable account.")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Gates both validation and posting: only these three statuses create journal entries, and any
    ''' other status (for example Accepted) makes both of those routines return without doing
    ''' anything.
    ''' </summary>
    Private Shared Function IsClaimAccountingStatus(status As String) As Boolean
        Select Case SafeText(status)
            Case ClaimStatusPaid, ClaimStatusRejected, ClaimStatusWrittenOff
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Requires the status log table and all seven accounting link columns. The writers further
    ''' down skip absent columns quietly, so this strict check is what stops an accounting status
    ''' from posting a journal whose refs would have nowhere to be stored.
    ''' </summary>
    Private Shared Sub EnsureClaimAccountingMetadataAvailable(con As SqlConnection, trn As SqlTransaction)
        If Not TableExists(con, trn, "cl_insurance_claim_status_log") Then
            Throw New ApplicationException("Insurance claim status log is not installed. Please run the latest upgrade package first.")
        End If
        Dim requiredColumns() As String = New String() {
            "accounting_doc_ref",
            "accounting_tran_ref",
            "accounting_debit_acc_ref",
            "accounting_credit_acc_ref",
            "accounting_amount",
            "accounting_reversal_doc_ref",
            "accounting_reversal_tran_ref"}
        For Each columnName As String In requiredColumns
            If Not ColumnExists(con, trn, "cl_insurance_claim_status_log", columnName) Then
                Throw New ApplicationException("Insurance claim accounting metadata is not installed. Please run the latest upgrade package first.")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns an empty string when neither source yields a ref. Callers treat empty as "no
    ''' receivable": validation throws on it, and posting throws inside PostClaimAccountingDocument.
    ''' </summary>
    Private Shared Function ResolveInsuranceReceivableAccountRef(detail As DataRow, con As SqlConnection, trn As SqlTransaction) As String
        If detail IsNot Nothing AndAlso detail.Table.Columns.Contains("acc_ref") Then
            Dim accRef As String = SafeText(detail("acc_ref"))
            If Not String.IsNullOrWhiteSpace(accRef) Then Return accRef
        End If

        Dim company As InsuranceCompanyInfo = ResolveClaimInsuranceCompany(detail, con, trn)
        If company Is Nothing Then Return String.Empty
        Return SafeText(company.AccountRef)
    End Function

    ''' <summary>
    ''' Unlike the receivable, this ref has no per-claim override and comes only from the insurance
    ''' company linked through ins_com_id.
    ''' </summary>
    Private Shared Function ResolveInsuranceWriteOffAccountRef(detail As DataRow, con As SqlConnection, trn As SqlTransaction) As String
        Dim company As InsuranceCompanyInfo = ResolveClaimInsuranceCompany(detail, con, trn)
        If company Is Nothing Then Return String.Empty
        Return SafeText(company.WriteOffAccountRef)
    End Function

    ''' <summary>
    ''' Returns Nothing when the row is missing, lacks an ins_com_id column, or holds an id of zero
    ''' or less, so the resolvers above fall back to an empty string rather than querying for an
    ''' invalid company.
    ''' </summary>
    Private Shared Function ResolveClaimInsuranceCompany(detail As DataRow, con As SqlConnection, trn As SqlTransaction) As InsuranceCompanyInfo
        If detail Is Nothing OrElse Not detail.Table.Columns.Contains("ins_com_id") Then Return Nothing
        Dim insComId As Integer = SafeInt(detail("ins_com_id"))
        If insComId <= 0 Then Return Nothing
        Return GetCompany(insComId, con, trn)
    End Function

    ''' <summary>
    ''' A missing acc_master table also yields False, so in that case the validation above reports
    ''' the account as not found instead of failing on the query.
    ''' </summary>
    Private Shared Function AccountRefExists(accountRef As String, con As SqlConnection, trn As SqlTransaction) As Boolean
        accountRef = SafeText(accountRef)
        If String.IsNullOrWhiteSpace(accountRef) Then Return False
        If Not TableExists(con, trn, "acc_master") Then Return False
        Using cmd As New SqlCommand("SELECT COUNT(1) FROM dbo.acc_master WHERE acc_ref = @acc_ref;", con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accountRef
            Return SafeInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' Posts one journal for an accounting status change and stamps its refs onto the given status
    ''' log row. Every case credits the receivable; Paid debits the settlement account from the
    ''' request, and Rejected and Written Off debit the company's write-off account. Example: a Paid
    ''' action of 250 against receivable AR01 with settlement BANK1 debits BANK1 by 250 and credits
    ''' AR01 by 250.
    ''' </summary>
    Private Shared Sub PostClaimActionAccountingIfNeeded(statusLogId As Integer, request As ClaimStatusChangeRequest, oldDetail As DataRow, newDetail As DataRow, actionAmount As Decimal, con As SqlConnection, trn As SqlTransaction)
        If request Is Nothing OrElse Not IsClaimAccountingStatus(request.NewStatus) Then
            Return
        End If

        ' The log id is also the number inside the journal document ref, so posting cannot go
        ' ahead without a saved log row.
        If statusLogId <= 0 Then
            Throw New ApplicationException("Insurance claim accounting audit log is not available.")
        End If

        ' The sign is dropped, so an amount of -250 is posted as 250; the direction comes only
        ' from the debit and credit accounts chosen below.
        Dim accountingAmount As Decimal = Math.Abs(NormalizeAmount(actionAmount))
        If accountingAmount <= 0D Then
            Throw New ApplicationException("Accounting action amount must be greater than zero.")
        End If

        ' The post-update row is preferred and the pre-update row is the fallback; both doc_ref
        ' and the account lookups are read from whichever row is chosen.
        Dim detail As DataRow = If(newDetail, oldDetail)
        Dim receivableAccRef As String = ResolveInsuranceReceivableAccountRef(detail, con, trn)
        Dim debitAccRef As String = String.Empty
        Dim creditAccRef As String = String.Empty
        Dim description As String = String.Empty

        Select Case request.NewStatus
            Case ClaimStatusPaid
                debitAccRef = SafeText(request.SettlementAccountRef)
                creditAccRef = receivableAccRef
                description = "Insurance claim settlement: " & SafeText(detail("doc_ref"))
            Case ClaimStatusRejected
                debitAccRef = ResolveInsuranceWriteOffAccountRef(detail, con, trn)
                creditAccRef = receivableAccRef
                description = "Insurance claim rejection: " & SafeText(detail("doc_ref"))
            Case ClaimStatusWrittenOff
                debitAccRef = ResolveInsuranceWriteOffAccountRef(detail, con, trn)
                creditAccRef = receivableAccRef
                description = "Insurance claim write-off: " & SafeText(detail("doc_ref"))
            Case Else
                Return
        End Select

        ' Example: log id 42 gives "ICLA-000042". The format pads to at least six digits and does
        ' not truncate, so id 1234567 gives "ICLA-1234567".
        Dim accountingDocRef As String = "ICLA-" & statusLogId.ToString("000000")
        Dim accountingTranRef As Integer = PostClaimAccountingDocument(
            accountingDocRef,
            "INSCLM",
            description,
            SafeText(detail("doc_ref")),
            request.NewStatus,
            debitAccRef,
            creditAccRef,
            accountingAmount,
            request.UserId,
            con,
            trn)

        ' Passing an empty reversal ref and 0 stores NULL in the reversal columns of this row,
        ' since the new action has not been reversed.
        UpdateClaimStatusLogAccountingLink(statusLogId, accountingDocRef, accountingTranRef, debitAccRef, creditAccRef, accountingAmount, String.Empty, 0, con, trn)
    End Sub

    ''' <summary>
    ''' Posts the mirror image of an earlier claim journal and links the two log rows. It returns
    ''' silently when the original log has neither a transaction ref nor a document ref, meaning no
    ''' journal was posted for it, so a status reversal without accounting needs no ledger entry.
    ''' </summary>
    Private Shared Sub PostClaimAccountingReversalIfNeeded(reversalLogId As Integer, originalLog As DataRow, userId As String, con As SqlConnection, trn As SqlTransaction)
        If originalLog Is Nothing Then Return

        Dim originalLogId As Integer = SafeInt(originalLog("status_log_id"))
        ' ColumnValue yields DBNull when a column is absent, so logs written before the accounting
        ' columns existed fall into the early return above.
        Dim originalTranRef As Integer = SafeInt(ColumnValue(originalLog, "accounting_tran_ref"))
        Dim originalDocRef As String = SafeText(ColumnValue(originalLog, "accounting_doc_ref"))
        If originalTranRef <= 0 AndAlso String.IsNullOrWhiteSpace(originalDocRef) Then
            Return
        End If

        If reversalLogId <= 0 Then
            Throw New ApplicationException("Insurance claim accounting reversal audit log is not available.")
        End If

        ' The amount posted on the original journal is preferred; the logged action amount is the
        ' fallback when that is missing or zero, and the sign is dropped in both cases.
        Dim accountingAmount As Decimal = Math.Abs(SafeDecimal(ColumnValue(originalLog, "accounting_amount")))
        If accountingAmount <= 0D Then
            accountingAmount = Math.Abs(SafeDecimal(originalLog("action_amount")))
        End If
        If accountingAmount <= 0D Then
            Throw New ApplicationException("Unable to resolve the accounting amount to reverse.")
        End If

        ' The original credit becomes the debit and the original debit becomes the credit.
        ' Example: an original of debit BANK1 / credit AR01 is reversed as debit AR01 / credit
        ' BANK1, which restores the receivable balance.
        Dim debitAccRef As String = SafeText(ColumnValue(originalLog, "accounting_credit_acc_ref"))
        Dim creditAccRef As String = SafeText(ColumnValue(originalLog, "accounting_debit_acc_ref"))
        If String.IsNullOrWhiteSpace(debitAccRef) OrElse String.IsNullOrWhiteSpace(creditAccRef) Then
            Throw New ApplicationException("Unable to resolve the accounts for reversing the original claim accounting document.")
        End If

        ' Uses the new reversal log's id, not the original's, so reversal log 57 gives
        ' "ICLR-000057", which differs from the original "ICLA-" document ref.
        Dim accountingDocRef As String = "ICLR-" & reversalLogId.ToString("000000")
        Dim description As String = "Reverse insurance claim accounting " & originalDocRef & ": " & SafeText(originalLog("doc_ref"))
        Dim accountingTranRef As Integer = PostClaimAccountingDocument(
            accountingDocRef,
            "INSCLM_REV",
            description,
            SafeText(originalLog("doc_ref")),
            "Reverse " & SafeText(originalLog("new_status")),
            debitAccRef,
            creditAccRef,
            accountingAmount,
            userId,
            con,
            trn)

        ' The reversal row gets its own journal refs and accounts, and the original row then gets
        ' the reversal refs; both writes share the caller's transaction, so they commit or roll
        ' back together with the journal.
        UpdateClaimStatusLogAccountingLink(reversalLogId, accountingDocRef, accountingTranRef, debitAccRef, creditAccRef, accountingAmount, String.Empty, 0, con, trn)
        UpdateOriginalClaimAccountingReversalLink(originalLogId, accountingDocRef, accountingTranRef, con, trn)
    End Sub

    ''' <summary>
    ''' Builds a two-line journal in the default currency at rate 1 and hands it to the shared
    ''' Update_Tran call, throwing when that call returns False. The debit line carries +amount and
    ''' the credit line -amount, so the lines always sum to zero. The return value is whatever
    ''' tran_ref the entry holds after the call; it starts at 0, and a result of 0 or less is later
    ''' stored as NULL.
    ''' </summary>
    Private Shared Function PostClaimAccountingDocument(accountingDocRef As String, accountingDocType As String, description As String, sourceDocRef As String, subName As String, debitAccRef As String, creditAccRef As String, amount As Decimal, userId As String, con As SqlConnection, trn As SqlTransaction) As Integer
        debitAccRef = SafeText(debitAccRef)
        creditAccRef = SafeText(creditAccRef)
        If String.IsNullOrWhiteSpace(debitAccRef) OrElse String.IsNullOrWhiteSpace(creditAccRef) Then
            Throw New ApplicationException("Insurance claim accounting accounts are incomplete.")
        End If

        Dim doubleEntery As New LanriDex.Accounts.DoubleEntery With {
            .tran_ref = 0,
            .tran_date = Date.Today,
            .from_doc_ref = SafeText(accountingDocRef),
            .from_doc_type = SafeText(accountingDocType),
            .sub_code = SafeText(sourceDocRef),
            .sub_name = SafeText(subName),
            .Description = SafeText(description),
            .Enteries = New List(Of LanriDex.Accounts.AccountEntery)()
        }

        doubleEntery.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
            .acc_ref = debitAccRef,
            .amt = amount,
            .curr_code = Code.Default_Currency_Code,
            .descr = doubleEntery.Description,
            .rate = 1.0,
            .tran_id = 0,
            .user_id = SafeText(userId)
        })
        doubleEntery.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
            .acc_ref = creditAccRef,
            .amt = -amount,
            .curr_code = Code.Default_Currency_Code,
            .descr = doubleEntery.Description,
            .rate = 1.0,
            .tran_id = 0,
            .user_id = SafeText(userId)
        })

        ' Entry mode 0 is passed cast to the library's EnteryMode type; the currency argument
        ' matches the one set on each line above.
        If Not LanriDex.Accounts.Transactions.Update_Tran(doubleEntery, con, trn, SafeText(userId), Code.Default_Currency_Code, CType(0, LanriDex.Accounts.Transactions.EnteryMode)) Then
            Throw New ApplicationException("Shared accounting service rejected the insurance claim journal entry.")
        End If

        Return doubleEntery.tran_ref
    End Function

    ''' <summary>
    ''' Writes the journal refs, accounts and amount onto one log row, setting only the columns that
    ''' exist in the table. All seven parameters are always added, and a parameter that no SET
    ''' clause refers to is simply not used. It returns without writing when the id is not positive
    ''' or the table is missing.
    ''' </summary>
    Private Shared Sub UpdateClaimStatusLogAccountingLink(statusLogId As Integer, accountingDocRef As String, accountingTranRef As Integer, debitAccRef As String, creditAccRef As String, accountingAmount As Decimal, reversalDocRef As String, reversalTranRef As Integer, con As SqlConnection, trn As SqlTransaction)
        If statusLogId <= 0 OrElse Not TableExists(con, trn, "cl_insurance_claim_status_log") Then Return
        Dim sets As New List(Of String)()
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_doc_ref") Then sets.Add("accounting_doc_ref = @accounting_doc_ref")
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_tran_ref") Then sets.Add("accounting_tran_ref = @accounting_tran_ref")
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_debit_acc_ref") Then sets.Add("accounting_debit_acc_ref = @accounting_debit_acc_ref")
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_credit_acc_ref") Then sets.Add("accounting_credit_acc_ref = @accounting_credit_acc_ref")
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_amount") Then sets.Add("accounting_amount = @accounting_amount")
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_reversal_doc_ref") Then sets.Add("accounting_reversal_doc_ref = @accounting_reversal_doc_ref")
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_reversal_tran_ref") Then sets.Add("accounting_reversal_tran_ref = @accounting_reversal_tran_ref")
        ' With no matching columns there would be no SET list, and "UPDATE ... SET  WHERE" would
        ' be invalid SQL.
        If sets.Count = 0 Then Return

        Using cmd As New SqlCommand(
            "UPDATE dbo.cl_insurance_claim_status_log SET " & String.Join(", ", sets.ToArray()) & " WHERE status_log_id = @status_log_id;",
            con,
            trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@status_log_id", SqlDbType.Int).Value = statusLogId
            cmd.Parameters.Add("@accounting_doc_ref", SqlDbType.VarChar, 50).Value = SafeText(accountingDocRef)
            ' Zero or negative transaction refs are stored as NULL, so "no transaction" never
            ' appears as a fake ref 0.
            cmd.Parameters.Add("@accounting_tran_ref", SqlDbType.Int).Value = If(accountingTranRef <= 0, DBNull.Value, CType(accountingTranRef, Object))
            cmd.Parameters.Add("@accounting_debit_acc_ref", SqlDbType.VarChar, 50).Value = SafeText(debitAccRef)
            cmd.Parameters.Add("@accounting_credit_acc_ref", SqlDbType.VarChar, 50).Value = SafeText(creditAccRef)
            AddDecimalParameter(cmd, "@accounting_amount", accountingAmount)
            cmd.Parameters.Add("@accounting_reversal_doc_ref", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(reversalDocRef), DBNull.Value, CType(reversalDocRef, Object))
            cmd.Parameters.Add("@accounting_reversal_tran_ref", SqlDbType.Int).Value = If(reversalTranRef <= 0, DBNull.Value, CType(reversalTranRef, Object))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Marks an original log row as reversed by filling only its two reversal columns, leaving its
    ''' own journal refs and amount unchanged.
    ''' </summary>
    Private Shared Sub UpdateOriginalClaimAccountingReversalLink(statusLogId As Integer, reversalDocRef As String, reversalTranRef As Integer, con As SqlConnection, trn As SqlTransaction)
        If statusLogId <= 0 OrElse Not TableExists(con, trn, "cl_insurance_claim_status_log") Then Return
        Dim sets As New List(Of String)()
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_reversal_doc_ref") Then sets.Add("accounting_reversal_doc_ref = @accounting_reversal_doc_ref")
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", "accounting_reversal_tran_ref") Then sets.Add("accounting_reversal_tran_ref = @accounting_reversal_tran_ref")
        If sets.Count = 0 Then Return

        Using cmd As New SqlCommand(
            "UPDATE dbo.cl_insurance_claim_status_log SET " & String.Join(", ", sets.ToArray()) & " WHERE status_log_id = @status_log_id;",
            con,
            trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@status_log_id", SqlDbType.Int).Value = statusLogId
            cmd.Parameters.Add("@accounting_reversal_doc_ref", SqlDbType.VarChar, 50).Value = SafeText(reversalDocRef)
            cmd.Parameters.Add("@accounting_reversal_tran_ref", SqlDbType.Int).Value = If(reversalTranRef <= 0, DBNull.Value, CType(reversalTranRef, Object))
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Tolerates schema differences: a null row or an absent column returns DBNull instead of
    ''' throwing, so callers can treat old and new log layouts alike.
    ''' </summary>
    Private Shared Function ColumnValue(row As DataRow, columnName As String) As Object
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return DBNull.Value
        Return row(columnName)
    End Function

    ''' <summary>
    ''' Updates the claim detail row, then recomputes its balance, then copies the results to the
    ''' linked sales-invoice insurance row when that table tracks claim status. Accepted and
    ''' Partially Accepted replace accepted_amt with the action amount, while Rejected, Paid and
    ''' Written Off add it to their running totals. Any other status changes only the status, the
    ''' dates and the user.
    ''' </summary>
    Private Shared Sub ApplyClaimStatusUpdate(request As ClaimStatusChangeRequest, oldStatus As String, actionAmount As Decimal, con As SqlConnection, trn As SqlTransaction)
        ' The default clause assigns the column to itself, which leaves accepted_amt unchanged for
        ' every status that is not an acceptance.
        Dim acceptedSetClause As String = "accepted_amt"
        Dim rejectedDelta As Decimal = 0D
        Dim paidDelta As Decimal = 0D
        Dim writeOffDelta As Decimal = 0D

        Select Case request.NewStatus
            Case ClaimStatusAccepted, ClaimStatusPartiallyAccepted
                acceptedSetClause = "@action_amount"
            Case ClaimStatusRejected
                rejectedDelta = actionAmount
            Case ClaimStatusPaid
                paidDelta = actionAmount
            Case ClaimStatusWrittenOff
                writeOffDelta = actionAmount
        End Select

        ' Balance is computed in a second statement because, within one SQL Server UPDATE,
        ' expressions on the right-hand side see the pre-update column values. Example: insurance
        ' 1000, paid 0 + 600 this time, rejected 100 → balance = 1000 - 600 - 100 - 0 = 300.
        Dim sql As String =
            "UPDATE dbo.cl_insurance_claim_detail" & vbCrLf &
            " SET claim_status = @new_status," & vbCrLf &
            "     status_date = GETDATE()," & vbCrLf &
            "     accepted_amt = " & acceptedSetClause & "," & vbCrLf &
            "     rejected_amt = rejected_amt + @rejected_delta," & vbCrLf &
            "     paid_amt = paid_amt + @paid_delta," & vbCrLf &
            "     writeoff_amt = writeoff_amt + @writeoff_delta," & vbCrLf &
            "     settlement_ref = CASE WHEN @settlement_ref = '' THEN settlement_ref ELSE @settlement_ref END," & vbCrLf &
            "     modified_by = @user_id," & vbCrLf &
            "     modified_date = GETDATE()" & vbCrLf &
            " WHERE claim_detail_id = @claim_detail_id;" & vbCrLf & vbCrLf &
            "UPDATE dbo.cl_insurance_claim_detail" & vbCrLf &
            " SET balance_amt = insurance_amt - ISNULL(paid_amt,0) - ISNULL(rejected_amt,0) - ISNULL(writeoff_amt,0)" & vbCrLf &
            " WHERE claim_detail_id = @claim_detail_id;" & vbCrLf & vbCrLf
        ' The invoice copy takes its amounts from the detail row after both updates above, so it
        ' matches the detail's new totals and balance.
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "claim_status") Then
            sql &=
            "UPDATE s" & vbCrLf &
            " SET claim_status = @new_status," & vbCrLf &
            "     accepted_amt = d.accepted_amt," & vbCrLf &
            "     rejected_amt = d.rejected_amt," & vbCrLf &
            "     paid_amt = d.paid_amt," & vbCrLf &
            "     writeoff_amt = d.writeoff_amt," & vbCrLf &
            "     balance_amt = d.balance_amt," & vbCrLf &
            "     modified_by = @user_id," & vbCrLf &
            "     modified_date = GETDATE()" & vbCrLf &
            " FROM dbo.cl_sales_invoice_insurance s" & vbCrLf &
            " INNER JOIN dbo.cl_insurance_claim_detail d ON d.claim_detail_id = s.claim_detail_id" & vbCrLf &
            " WHERE d.claim_detail_id = @claim_detail_id" & vbCrLf &
            "   AND COL_LENGTH('dbo.cl_sales_invoice_insurance','claim_status') IS NOT NULL;"
        End If

        Using cmd As New SqlCommand(sql, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = request.ClaimDetailId
            cmd.Parameters.Add("@new_status", SqlDbType.VarChar, 30).Value = request.NewStatus
            ' The action amount is always bound, though the SQL refers to it only when an
            ' acceptance status has put it into the SET clause.
            AddDecimalParameter(cmd, "@action_amount", actionAmount)
            AddDecimalParameter(cmd, "@rejected_delta", rejectedDelta)
            AddDecimalParameter(cmd, "@paid_delta", paidDelta)
            AddDecimalParameter(cmd, "@writeoff_delta", writeOffDelta)
            cmd.Parameters.Add("@settlement_ref", SqlDbType.VarChar, 80).Value = SafeText(request.SettlementReference)
            cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = SafeText(request.UserId)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Inserts one audit row and returns its new identity, or 0 when the log table does not exist;
    ''' the posting routines reject an id of 0. The before and after amount snapshots come from the
    ''' two detail rows, and each snapshot is stored as NULL when its row or value is missing.
    ''' </summary>
    Private Shared Function InsertClaimStatusLog(claimId As Integer, claimDetailId As Integer, docRef As String, branchCode As String, oldStatus As String, newStatus As String, amount As Decimal, reason As String, userId As String, con As SqlConnection, trn As SqlTransaction, Optional oldDetail As DataRow = Nothing, Optional newDetail As DataRow = Nothing, Optional isReversal As Boolean = False, Optional reversedStatusLogId As Integer = 0) As Integer
        If Not TableExists(con, trn, "cl_insurance_claim_status_log") Then
            Return 0
        End If

        ' The columns and values lists must stay the same length and in the same order, since they
        ' are joined into matching INSERT column and VALUES lists; AddOptionalLogColumn adds to
        ' both together or to neither.
        Dim columns As New List(Of String) From {"claim_id", "claim_detail_id", "doc_ref", "branch_code", "old_status", "new_status", "action_amount", "reason", "user_id", "action_date"}
        Dim values As New List(Of String) From {"@claim_id", "@claim_detail_id", "@doc_ref", "@branch_code", "@old_status", "@new_status", "@action_amount", "@reason", "@user_id", "GETDATE()"}
        AddOptionalLogColumn(columns, values, con, trn, "is_reversal", "@is_reversal")
        AddOptionalLogColumn(columns, values, con, trn, "reversed_status_log_id", "@reversed_status_log_id")
        AddOptionalLogColumn(columns, values, con, trn, "old_accepted_amt", "@old_accepted_amt")
        AddOptionalLogColumn(columns, values, con, trn, "old_rejected_amt", "@old_rejected_amt")
        AddOptionalLogColumn(columns, values, con, trn, "old_paid_amt", "@old_paid_amt")
        AddOptionalLogColumn(columns, values, con, trn, "old_writeoff_amt", "@old_writeoff_amt")
        AddOptionalLogColumn(columns, values, con, trn, "old_balance_amt", "@old_balance_amt")
        AddOptionalLogColumn(columns, values, con, trn, "new_accepted_amt", "@new_accepted_amt")
        AddOptionalLogColumn(columns, values, con, trn, "new_rejected_amt", "@new_rejected_amt")
        AddOptionalLogColumn(columns, values, con, trn, "new_paid_amt", "@new_paid_amt")
        AddOptionalLogColumn(columns, values, con, trn, "new_writeoff_amt", "@new_writeoff_amt")
        AddOptionalLogColumn(columns, values, con, trn, "new_balance_amt", "@new_balance_amt")

        Dim sql As String =
            "INSERT INTO dbo.cl_insurance_claim_status_log" & vbCrLf &
            "    (" & String.Join(", ", columns.ToArray()) & ")" & vbCrLf &
            "VALUES" & vbCrLf &
            "    (" & String.Join(", ", values.ToArray()) & ");" & vbCrLf &
            "SELECT CONVERT(int, SCOPE_IDENTITY());"

        Using cmd As New SqlCommand(sql, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_id", SqlDbType.Int).Value = If(claimId <= 0, DBNull.Value, CType(claimId, Object))
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = If(claimDetailId <= 0, DBNull.Value, CType(claimDetailId, Object))
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = SafeText(docRef)
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = SafeText(branchCode)
            cmd.Parameters.Add("@old_status", SqlDbType.VarChar, 30).Value = SafeText(oldStatus)
            cmd.Parameters.Add("@new_status", SqlDbType.VarChar, 30).Value = SafeText(newStatus)
            AddDecimalParameter(cmd, "@action_amount", amount)
            ' A blank reason is stored as NULL rather than as an empty or whitespace string.
            cmd.Parameters.Add("@reason", SqlDbType.NVarChar, 500).Value = If(String.IsNullOrWhiteSpace(reason), DBNull.Value, CType(reason, Object))
            cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = SafeText(userId)
            ' Parameters for optional columns are added even when the column is absent from the
            ' table, since a parameter that the SQL does not refer to does no harm.
            cmd.Parameters.Add("@is_reversal", SqlDbType.Bit).Value = isReversal
            cmd.Parameters.Add("@reversed_status_log_id", SqlDbType.Int).Value = If(reversedStatusLogId <= 0, DBNull.Value, CType(reversedStatusLogId, Object))
            AddDecimalOrNullParameter(cmd, "@old_accepted_amt", SnapshotDecimal(oldDetail, "accepted_amt"))
            AddDecimalOrNullParameter(cmd, "@old_rejected_amt", SnapshotDecimal(oldDetail, "rejected_amt"))
            AddDecimalOrNullParameter(cmd, "@old_paid_amt", SnapshotDecimal(oldDetail, "paid_amt"))
            AddDecimalOrNullParameter(cmd, "@old_writeoff_amt", SnapshotDecimal(oldDetail, "writeoff_amt"))
            AddDecimalOrNullParameter(cmd, "@old_balance_amt", SnapshotDecimal(oldDetail, "balance_amt"))
            AddDecimalOrNullParameter(cmd, "@new_accepted_amt", SnapshotDecimal(newDetail, "accepted_amt"))
            AddDecimalOrNullParameter(cmd, "@new_rejected_amt", SnapshotDecimal(newDetail, "rejected_amt"))
            AddDecimalOrNullParameter(cmd, "@new_paid_amt", SnapshotDecimal(newDetail, "paid_amt"))
            AddDecimalOrNullParameter(cmd, "@new_writeoff_amt", SnapshotDecimal(newDetail, "writeoff_amt"))
            AddDecimalOrNullParameter(cmd, "@new_balance_amt", SnapshotDecimal(newDetail, "balance_amt"))
            Return SafeInt(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Adds a column name and its parameter placeholder only when the status log table has that
    ''' column, keeping the INSERT valid on older schemas.
    ''' </summary>
    Private Shared Sub AddOptionalLogColumn(columns As List(Of String), values As List(Of String), con As SqlConnection, trn As SqlTransaction, columnName As String, parameterName As String)
        If Not ColumnExists(con, trn, "cl_insurance_claim_status_log", columnName) Then Return
        columns.Add(columnName)
        values.Add(parameterName)
    End Sub

    ''' <summary>
    ''' Returns Nothing, not zero, for a missing row, a missing column or a NULL value, so the log
    ''' can tell "unknown" apart from a real zero amount.
    ''' </summary>
    Private Shared Function SnapshotDecimal(row As DataRow, columnName As String) As Decimal?
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then
            Return Nothing
        End If
        Return SafeDecimal(row(columnName))
    End Function

    ''' <summary>
    ''' Binds the value as decimal(18,3), the same shape as the amount snapshots, and sends DBNull
    ''' when the value is empty.
    ''' </summary>
    Private Shared Sub AddDecimalOrNullParameter(cmd As SqlCommand, name As String, value As Decimal?)
        Dim p As SqlParameter = cmd.Parameters.Add(name, SqlDbType.Decimal)
        p.Precision = 18
        p.Scale = 3
        p.Value = If(value.HasValue, CType(value.Value, Object), DBNull.Value)
    End Sub

End Class
