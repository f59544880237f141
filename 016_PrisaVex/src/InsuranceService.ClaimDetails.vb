' Creates, links and reads insurance claim details for posted invoices, always inside the
' connection and transaction the caller supplies. UpsertClaimDetail finds and locks the newest
' detail for an invoice and insurer. It refuses to overwrite a claim that is already submitted or
' later, then updates or inserts it. LinkLegacyClaimDetail and SyncLegacyInsuranceFromClaimDetail
' copy the detail id, status and amounts into the legacy invoice-insurance table, but only where
' that table and its columns exist. Several queries are built from schema probes so they run on
' databases with or without optional log columns. Rows read WITH (UPDLOCK, HOLDLOCK) stay locked
' until the caller commits or rolls back, so later steps in the same transaction see stable data.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports LanriDex

Partial Public NotInheritable Class InsuranceService

    ''' <summary>
    ''' Returns the claim_detail_id for the invoice identified by source doc type, doc ref, branch
    ''' and insurer, either by updating the existing row or by inserting a new one.
    ''' </summary>
    Private Shared Function UpsertClaimDetail(input As ClaimInput, con As SqlConnection, trn As SqlTransaction) As Integer
        Dim claimDetailId As Integer = 0
        Dim currentStatus As String = String.Empty
        ' UPDLOCK with HOLDLOCK keeps the matched key range locked until the transaction ends, so
        ' two concurrent postings of the same invoice serialize instead of both taking the insert
        ' path. When duplicates exist, the DESC ordering picks the newest.
        Using find As New SqlCommand("SELECT TOP 1 claim_detail_id, claim_status
 FROM dbo.cl_insurance_claim_detail WITH (UPDLOCK, HOLDLOCK)
 WHERE source_doc_type = @source_doc_type
   AND doc_ref = @doc_ref
   AND branch_code = @branch_code
   AND ins_com_id = @ins_com_id
 ORDER BY claim_detail_id DESC;", con, trn)
            find.CommandType = CommandType.Text
            ' A timeout of 0 lets the command wait indefinitely, which includes waiting behind the
            ' lock held by another posting.
            find.CommandTimeout = 0
            find.Parameters.Add("@source_doc_type", SqlDbType.VarChar, 20).Value = input.SourceDocType
            find.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = input.DocRef
            find.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = input.BranchCode
            find.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = input.InsuranceCompanyId
            Using reader = find.ExecuteReader()
                If reader.Read() Then
                    ' When no row matches, claimDetailId stays 0, which selects the INSERT branch
                    ' below.
                    claimDetailId = SafeInt(reader("claim_detail_id"))
                    currentStatus = SafeText(reader("claim_status"))
                End If
            End Using
        End Using
        ' Only an empty, draft or reviewed status may be overwritten. Any other status throws
        ' before anything is written.
        If claimDetailId > 0 AndAlso IsSubmittedOrLater(currentStatus) Then
            Throw New ApplicationException("Insurance claim is already " & currentStatus & ". Use correction/resubmission instead of overwriting it.")
        End If
        Dim sqlText As String
        ' The update resets accepted, rejected, paid and write-off amounts to 0 and the balance to
        ' the insurance amount. For example, an insurance amount of 400 leaves balance_amt at 400
        ' whatever was recorded before; the guard above limits this to pre-submission rows.
        If claimDetailId > 0 Then
            sqlText = "UPDATE dbo.cl_insurance_claim_detail
 SET invoice_date = @invoice_date,
     due_date = @due_date,
     insurance_cust_code = @insurance_cust_code,
     patient_cust_code = @patient_cust_code,
     acc_ref = @acc_ref,
     total_invoice_amt = @total_invoice_amt,
     insurance_amt = @insurance_amt,
     patient_amt = @patient_amt,
     deduct_amt = @deduct_amt,
     deduct_perc = @deduct_perc,
     accepted_amt = 0,
     rejected_amt = 0,
     paid_amt = 0,
     writeoff_amt = 0,
     balance_amt = @insurance_amt,
     member_no = @member_no,
     policy_no = @policy_no,
     approval_ref = @approval_ref,
     claim_status = @claim_status,
     status_date = GETDATE(),
     modified_by = @user_id,
     modified_date = GETDATE()
 WHERE claim_detail_id = @claim_detail_id;
SELECT @claim_detail_id;"
        Else
            ' New rows start with claim_id NULL; EnsureClaimHeaderForDetail attaches a header
            ' later. SCOPE_IDENTITY returns the identity generated by this INSERT, not one
            ' produced by a trigger.
            sqlText = "INSERT INTO dbo.cl_insurance_claim_detail
    (claim_id, source_doc_type, doc_ref, branch_code, invoice_date, due_date, ins_com_id, insurance_cust_code, patient_cust_code, acc_ref,
     total_invoice_amt, insurance_amt, patient_amt, deduct_amt, deduct_perc, accepted_amt, rejected_amt, paid_amt, writeoff_amt, balance_amt,
     member_no, policy_no, approval_ref, claim_status, status_date, created_by, created_date, modified_by, modified_date)
VALUES
    (NULL, @source_doc_type, @doc_ref, @branch_code, @invoice_date, @due_date, @ins_com_id, @insurance_cust_code, @patient_cust_code, @acc_ref,
     @total_invoice_amt, @insurance_amt, @patient_amt, @deduct_amt, @deduct_perc, 0, 0, 0, 0, @insurance_amt,
     @member_no, @policy_no, @approval_ref, @claim_status, GETDATE(), @user_id, GETDATE(), @user_id, GETDATE());
SELECT CONVERT(int, SCOPE_IDENTITY());"
        End If
        Using cmd As New SqlCommand(sqlText, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            ' Both SQL texts rely on the parameters added by AddCommonClaimParameters.
            ' @claim_detail_id is added on both paths; only the update text references it.
            AddCommonClaimParameters(cmd, input)
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = claimDetailId
            ' On the update path the batch ends with SELECT @claim_detail_id, so createdId equals
            ' the existing id; on insert it is the new identity.
            Dim createdId As Integer = Convert.ToInt32(cmd.ExecuteScalar())
            If claimDetailId = 0 Then
                ' A log entry is written only for newly created rows, with an empty old status.
                ' LoadLastReversibleClaimActionRow later skips entries with an empty old status,
                ' so creation itself is never offered for reversal.
                InsertClaimStatusLog(0, createdId, input.DocRef, input.BranchCode, String.Empty, input.Status, input.InsuranceAmount, "Created from invoice posting", input.UserId, con, trn, Nothing, Nothing, False, 0)
            End If
            Return createdId
        End Using
    End Function

    ''' <summary>
    ''' Stamps the detail id onto every legacy invoice-insurance row with the same doc ref, branch
    ''' and insurer. Returns silently for a non-positive id or when the table or column is absent.
    ''' </summary>
    Private Shared Sub LinkLegacyClaimDetail(input As ClaimInput, claimDetailId As Integer, con As SqlConnection, trn As SqlTransaction)
        If claimDetailId <= 0 Then Exit Sub
        If Not TableExists(con, trn, "cl_sales_invoice_insurance") Then Exit Sub
        If Not ColumnExists(con, trn, "cl_sales_invoice_insurance", "claim_detail_id") Then Exit Sub
        Using cmd As New SqlCommand("UPDATE dbo.cl_sales_invoice_insurance
 SET claim_detail_id = @claim_detail_id
 WHERE doc_ref = @doc_ref
   AND branch_code = @branch_code
   AND ins_com_id = @ins_com_id;", con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = claimDetailId
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = input.DocRef
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = input.BranchCode
            cmd.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = input.InsuranceCompanyId
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Treats a payment as insurance when either PayType or PaymentName equals "Insurance",
    ''' ignoring case. A null payment is not insurance.
    ''' </summary>
    Private Shared Function IsInsurancePayment(payment As PaymentDetail) As Boolean
        If payment Is Nothing Then Return False
        If String.Equals(SafeText(payment.PayType), "Insurance", StringComparison.OrdinalIgnoreCase) Then Return True
        If String.Equals(SafeText(payment.PaymentName), "Insurance", StringComparison.OrdinalIgnoreCase) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Finds an insurer id for a payment. CardNo is matched against ins_com_id as text, and also
    ''' against cust_code and acc_ref where those columns exist. The lowest matching ins_com_id
    ''' wins. For example, CardNo "12" matches insurer 12. Returns 0 for a null payment or a missing
    ''' master table.
    ''' </summary>
    Private Shared Function ResolveInsuranceCompanyIdForPayment(payment As PaymentDetail, con As SqlConnection, trn As SqlTransaction) As Integer
        If payment Is Nothing Then Return 0
        If Not TableExists(con, trn, "cl_insurance_company_master") Then Return 0
        Dim cardRef As String = SafeText(payment.CardNo)
        Dim accRef As String = SafeText(payment.AccRef)
        Dim hasCustCode As Boolean = ColumnExists(con, trn, "cl_insurance_company_master", "cust_code")
        Dim hasAccRef As Boolean = ColumnExists(con, trn, "cl_insurance_company_master", "acc_ref")
        Dim lookupSql As String = "SELECT TOP 1 ins_com_id
 FROM dbo.cl_insurance_company_master
 WHERE (CONVERT(varchar(50), ins_com_id) = @card_ref)"
        ' The @card_ref <> '' test stops an empty card number from matching every insurer whose
        ' cust_code is NULL or empty after ISNULL. The acc_ref clause is guarded the same way.
        If hasCustCode Then lookupSql &= " OR (@card_ref <> '' AND ISNULL(cust_code,'') = @card_ref)"
        If hasAccRef Then lookupSql &= " OR (@acc_ref <> '' AND ISNULL(acc_ref,'') = @acc_ref)"
        lookupSql &= " ORDER BY ins_com_id;"
        Using cmd As New SqlCommand(lookupSql, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@card_ref", SqlDbType.VarChar, 80).Value = cardRef
            cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accRef
            Return SafeInt(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Binds the nine report filter parameters by name, so the caller's SQL must declare all of
    ''' them. Text values go through SafeText. Dates are cut to midnight with .Date, and an absent
    ''' bound is sent as DBNull.
    ''' </summary>
    Private Shared Sub AddFilterParameters(cmd As SqlCommand, filter As ClaimReportFilter)
        cmd.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = filter.InsuranceCompanyId
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = SafeText(filter.BranchCode)
        cmd.Parameters.Add("@status", SqlDbType.VarChar, 30).Value = SafeText(filter.Status)
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = SafeText(filter.DocRef)
        cmd.Parameters.Add("@patient_code", SqlDbType.VarChar, 50).Value = SafeText(filter.CustomerCode)
        cmd.Parameters.Add("@date_from", SqlDbType.DateTime).Value = If(filter.DateFrom.HasValue, CType(filter.DateFrom.Value.Date, Object), DBNull.Value)
        cmd.Parameters.Add("@date_to", SqlDbType.DateTime).Value = If(filter.DateTo.HasValue, CType(filter.DateTo.Value.Date, Object), DBNull.Value)
        cmd.Parameters.Add("@due_from", SqlDbType.DateTime).Value = If(filter.DueDateFrom.HasValue, CType(filter.DueDateFrom.Value.Date, Object), DBNull.Value)
        cmd.Parameters.Add("@due_to", SqlDbType.DateTime).Value = If(filter.DueDateTo.HasValue, CType(filter.DueDateTo.Value.Date, Object), DBNull.Value)
    End Sub

    ''' <summary>
    ''' Returns the newest status-log row for a detail that is eligible for reversal, locked until
    ''' the transaction ends, or Nothing when there is none or the log table is missing. An eligible
    ''' row changed from a non-empty status, is not itself a reversal, and has not been reversed.
    ''' </summary>
    Private Shared Function LoadLastReversibleClaimActionRow(claimDetailId As Integer, con As SqlConnection, trn As SqlTransaction) As DataRow
        If claimDetailId <= 0 Then Return Nothing
        If Not TableExists(con, trn, "cl_insurance_claim_status_log") Then Return Nothing
        Dim hasReversalFlag As Boolean = ColumnExists(con, trn, "cl_insurance_claim_status_log", "is_reversal")
        Dim hasReversedStatusLogId As Boolean = ColumnExists(con, trn, "cl_insurance_claim_status_log", "reversed_status_log_id")
        ' When the reversal columns are missing, typed constants take their place, so the result
        ' always has the column names ReadClaimStatusLogInfo reads.
        Dim isReversalSelect As String = If(hasReversalFlag, "ISNULL(l.is_reversal,0)", "CAST(0 AS bit)")
        Dim reversedStatusLogSelect As String = If(hasReversedStatusLogId, "ISNULL(l.reversed_status_log_id,0)", "CAST(0 AS int)")
        ' Requiring a non-empty old_status excludes creation entries, which UpsertClaimDetail logs
        ' with an empty old status.
        Dim filters As New List(Of String) From {
            "l.claim_detail_id = @claim_detail_id",
            "ISNULL(l.old_status,'') <> ''"
        }
        If hasReversalFlag Then filters.Add("ISNULL(l.is_reversal,0) = 0")
        If hasReversedStatusLogId Then
            ' Excludes entries already targeted by a reversal. Example: if log 11 reverses log 10,
            ' the flag filter drops 11 and this NOT EXISTS drops 10, so log 9 becomes the
            ' candidate.
            filters.Add("NOT EXISTS (SELECT 1 FROM dbo.cl_insurance_claim_status_log r WHERE ISNULL(r.reversed_status_log_id,0) = l.status_log_id)")
        End If
        Dim commandText As String = "SELECT TOP 1
       l.status_log_id,
       ISNULL(l.claim_id,0) AS claim_id,
       ISNULL(l.claim_detail_id,0) AS claim_detail_id,
       ISNULL(l.doc_ref,'') AS doc_ref,
       ISNULL(l.branch_code,'') AS branch_code,
       ISNULL(l.old_status,'') AS old_status,
       ISNULL(l.new_status,'') AS new_status,
       ISNULL(l.action_amount,0) AS action_amount,
       ISNULL(l.reason,'') AS reason,
       ISNULL(l.user_id,'') AS user_id,
       l.action_date,
       " & isReversalSelect & " AS is_reversal_value,
       " & reversedStatusLogSelect & " AS reversed_status_log_id_value,
       " & OptionalLogDecimalSelect(con, trn, "old_accepted_amt") & " AS old_accepted_amt,
       " & OptionalLogDecimalSelect(con, trn, "old_rejected_amt") & " AS old_rejected_amt,
       " & OptionalLogDecimalSelect(con, trn, "old_paid_amt") & " AS old_paid_amt,
       " & OptionalLogDecimalSelect(con, trn, "old_writeoff_amt") & " AS old_writeoff_amt,
       " & OptionalLogDecimalSelect(con, trn, "old_balance_amt") & " AS old_balance_amt,
       " & OptionalLogTextSelect(con, trn, "accounting_doc_ref") & " AS accounting_doc_ref,
       " & OptionalLogIntSelect(con, trn, "accounting_tran_ref") & " AS accounting_tran_ref,
       " & OptionalLogTextSelect(con, trn, "accounting_debit_acc_ref") & " AS accounting_debit_acc_ref,
       " & OptionalLogTextSelect(con, trn, "accounting_credit_acc_ref") & " AS accounting_credit_acc_ref,
       " & OptionalLogDecimalSelect(con, trn, "accounting_amount") & " AS accounting_amount,
       " & OptionalLogTextSelect(con, trn, "accounting_reversal_doc_ref") & " AS accounting_reversal_doc_ref,
       " & OptionalLogIntSelect(con, trn, "accounting_reversal_tran_ref") & " AS accounting_reversal_tran_ref
 FROM dbo.cl_insurance_claim_status_log l WITH (UPDLOCK, HOLDLOCK)
 WHERE " & String.Join("
   AND ", filters.ToArray()) & "
 ORDER BY l.status_log_id DESC;"
        Dim table As New DataTable("last_reversible_claim_action")
        Using cmd As New SqlCommand(commandText, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = claimDetailId
            Using da As New SqlDataAdapter(cmd)
                da.Fill(table)
            End Using
        End Using
        If table.Rows.Count = 0 Then Return Nothing
        Return table.Rows(0)
    End Function

    ''' <summary>
    ''' Returns an ISNULL expression over the log column when it exists, otherwise a decimal(18,3)
    ''' zero. Each call probes the schema once, so building the query above costs one probe per
    ''' optional column.
    ''' </summary>
    Private Shared Function OptionalLogDecimalSelect(con As SqlConnection, trn As SqlTransaction, columnName As String) As String
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", columnName) Then
            Return "ISNULL(l." & columnName & ",0)"
        End If
        Return "CAST(0 AS decimal(18,3))"
    End Function

    ''' <summary>
    ''' Integer counterpart of OptionalLogDecimalSelect; a missing column yields an int zero.
    ''' </summary>
    Private Shared Function OptionalLogIntSelect(con As SqlConnection, trn As SqlTransaction, columnName As String) As String
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", columnName) Then
            Return "ISNULL(l." & columnName & ",0)"
        End If
        Return "CAST(0 AS int)"
    End Function

    ''' <summary>
    ''' Text counterpart; a missing column yields an empty varchar(100). Either way the row has a
    ''' readable value under the alias.
    ''' </summary>
    Private Shared Function OptionalLogTextSelect(con As SqlConnection, trn As SqlTransaction, columnName As String) As String
        If ColumnExists(con, trn, "cl_insurance_claim_status_log", columnName) Then
            Return "ISNULL(l." & columnName & ",'')"
        End If
        Return "CAST('' AS varchar(100))"
    End Function

    ''' <summary>
    ''' Maps a row from LoadLastReversibleClaimActionRow to ClaimStatusLogInfo and passes a null row
    ''' through as Nothing. It depends on the aliases used there, such as is_reversal_value and
    ''' reversed_status_log_id_value. The accounting fields are read through ColumnValue.
    ''' </summary>
    Private Shared Function ReadClaimStatusLogInfo(row As DataRow) As ClaimStatusLogInfo
        If row Is Nothing Then Return Nothing
        Return New ClaimStatusLogInfo() With {
            .StatusLogId = SafeInt(row("status_log_id")),
            .ClaimId = SafeInt(row("claim_id")),
            .ClaimDetailId = SafeInt(row("claim_detail_id")),
            .DocRef = SafeText(row("doc_ref")),
            .BranchCode = SafeText(row("branch_code")),
            .OldStatus = SafeText(row("old_status")),
            .NewStatus = SafeText(row("new_status")),
            .ActionAmount = SafeDecimal(row("action_amount")),
            .Reason = SafeText(row("reason")),
            .UserId = SafeText(row("user_id")),
            .ActionDate = SafeNullableDate(row("action_date")),
            .IsReversal = SafeBool(row("is_reversal_value"), False),
            .ReversedStatusLogId = SafeInt(row("reversed_status_log_id_value")),
            .AccountingDocRef = SafeText(ColumnValue(row, "accounting_doc_ref")),
            .AccountingTranRef = SafeInt(ColumnValue(row, "accounting_tran_ref")),
            .AccountingDebitAccountRef = SafeText(ColumnValue(row, "accounting_debit_acc_ref")),
            .AccountingCreditAccountRef = SafeText(ColumnValue(row, "accounting_credit_acc_ref")),
            .AccountingAmount = SafeDecimal(ColumnValue(row, "accounting_amount")),
            .AccountingReversalDocRef = SafeText(ColumnValue(row, "accounting_reversal_doc_ref")),
            .AccountingReversalTranRef = SafeInt(ColumnValue(row, "accounting_reversal_tran_ref"))
        }
    End Function

    ''' <summary>
    ''' True only when the row exists, has the named column, and that column is not DBNull.
    ''' </summary>
    Private Shared Function HasColumnValue(row As DataRow, columnName As String) As Boolean
        Return row IsNot Nothing AndAlso row.Table.Columns.Contains(columnName) AndAlso row(columnName) IsNot DBNull.Value
    End Function

    ''' <summary>
    ''' Copies status and amounts from the detail onto the legacy rows linked to it by
    ''' claim_detail_id. Each column is written only if it exists in the legacy table, and the
    ''' method returns without a query when none exist.
    ''' </summary>
    Private Shared Sub SyncLegacyInsuranceFromClaimDetail(claimDetailId As Integer, userId As String, con As SqlConnection, trn As SqlTransaction)
        If claimDetailId <= 0 Then Exit Sub
        If Not TableExists(con, trn, "cl_sales_invoice_insurance") Then Exit Sub
        If Not ColumnExists(con, trn, "cl_sales_invoice_insurance", "claim_detail_id") Then Exit Sub

        Dim setParts As New List(Of String)
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "claim_status") Then setParts.Add("claim_status = d.claim_status")
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "accepted_amt") Then setParts.Add("accepted_amt = d.accepted_amt")
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "rejected_amt") Then setParts.Add("rejected_amt = d.rejected_amt")
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "paid_amt") Then setParts.Add("paid_amt = d.paid_amt")
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "writeoff_amt") Then setParts.Add("writeoff_amt = d.writeoff_amt")
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "balance_amt") Then setParts.Add("balance_amt = d.balance_amt")
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "modified_by") Then setParts.Add("modified_by = @user_id")
        If ColumnExists(con, trn, "cl_sales_invoice_insurance", "modified_date") Then setParts.Add("modified_date = GETDATE()")
        If setParts.Count = 0 Then Exit Sub

        ' The join reaches only legacy rows whose claim_detail_id was stamped earlier, for example
        ' by LinkLegacyClaimDetail. Unlinked rows are left unchanged.
        Dim commandText As String = "UPDATE s
 SET " & String.Join(",
     ", setParts.ToArray()) & "
 FROM dbo.cl_sales_invoice_insurance s
 INNER JOIN dbo.cl_insurance_claim_detail d ON d.claim_detail_id = s.claim_detail_id
 WHERE d.claim_detail_id = @claim_detail_id;"
        Using cmd As New SqlCommand(commandText, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = claimDetailId
            cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = SafeText(userId)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Loads every column of one detail row, or Nothing when the id matches no row. With forUpdate
    ''' the row stays locked until the transaction ends, so a later update in the same transaction
    ''' cannot be overtaken.
    ''' </summary>
    Private Shared Function LoadClaimDetailRow(claimDetailId As Integer, con As SqlConnection, trn As SqlTransaction, Optional forUpdate As Boolean = False) As DataRow
        Dim table As New DataTable("claim_detail")
        Dim lockHint As String = If(forUpdate, " WITH (UPDLOCK, HOLDLOCK)", "")
        Using cmd As New SqlCommand("SELECT TOP 1 *
 FROM dbo.cl_insurance_claim_detail" & lockHint & "
 WHERE claim_detail_id = @claim_detail_id;", con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = claimDetailId
            Using da As New SqlDataAdapter(cmd)
                da.Fill(table)
            End Using
        End Using
        If table.Rows.Count = 0 Then Return Nothing
        Return table.Rows(0)
    End Function

    ''' <summary>
    ''' Only an empty, draft or reviewed status counts as before submission. Every other value,
    ''' including text that matches none of the status constants, counts as submitted or later.
    ''' </summary>
    Private Shared Function IsSubmittedOrLater(status As String) As Boolean
        Select Case SafeText(status)
            Case "", ClaimStatusDraft, ClaimStatusReviewed
                Return False
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' True for the five statuses that carry adjudicated or settled amounts; everything else,
    ''' including submitted and closed, is false.
    ''' </summary>
    Private Shared Function IsClaimAmountStatus(status As String) As Boolean
        Select Case SafeText(status)
            Case ClaimStatusAccepted, ClaimStatusPartiallyAccepted, ClaimStatusRejected, ClaimStatusPaid, ClaimStatusWrittenOff
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Throws on a disallowed status change. The checks run in order and the first failing one
    ''' decides the message.
    ''' </summary>
    Private Shared Sub ValidateClaimStatusTransition(oldStatus As String, newStatus As String)
        oldStatus = SafeText(oldStatus)
        newStatus = SafeText(newStatus)
        ' Keeping the same status, compared without case, always passes, including a closed claim
        ' staying closed.
        If String.Equals(oldStatus, newStatus, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        If (oldStatus = ClaimStatusDraft OrElse oldStatus = ClaimStatusReviewed) AndAlso
           (newStatus = ClaimStatusAccepted OrElse newStatus = ClaimStatusPartiallyAccepted OrElse newStatus = ClaimStatusRejected OrElse newStatus = ClaimStatusPaid OrElse newStatus = ClaimStatusWrittenOff OrElse newStatus = ClaimStatusClosed) Then
            Throw New ApplicationException("Claim must be submitted before acceptance, rejection, settlement, write-off, or closure.")
        End If
        ' Draft to Corrected fails here because a draft is not yet submitted.
        If newStatus = ClaimStatusCorrected AndAlso Not IsSubmittedOrLater(oldStatus) Then
            Throw New ApplicationException("Only submitted or later claims can be corrected.")
        End If
        ' Rejected to Resubmitted passes, while Submitted to Resubmitted throws.
        If newStatus = ClaimStatusResubmitted AndAlso oldStatus <> ClaimStatusCorrected AndAlso oldStatus <> ClaimStatusRejected Then
            Throw New ApplicationException("Only corrected or rejected claims can be resubmitted.")
        End If
        ' Any change away from Closed reaches this check and throws, including Closed to
        ' Corrected, which passed the earlier checks.
        If oldStatus = ClaimStatusClosed Then
            Throw New ApplicationException("Closed claims cannot be changed. Create an audited correction before further processing.")
        End If
    End Sub

    ''' <summary>
    ''' Returns the detail's existing claim_id, or creates a one-invoice header copied from the
    ''' detail and links it back. The header is created with the submitted status.
    ''' </summary>
    Private Shared Function EnsureClaimHeaderForDetail(claimDetailId As Integer, userId As String, con As SqlConnection, trn As SqlTransaction) As Integer
        Dim claimId As Integer = 0
        Using cmd As New SqlCommand("SELECT TOP 1 ISNULL(claim_id,0)
 FROM dbo.cl_insurance_claim_detail
 WHERE claim_detail_id = @claim_detail_id;", con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = claimDetailId
            claimId = SafeInt(cmd.ExecuteScalar())
        End Using
        If claimId > 0 Then Return claimId
        ' The header copies the detail totals, and rejected includes write-off. Example: insurance
        ' 500, accepted 300, rejected 150, write-off 50 gives a total claim of 500 and a total
        ' rejected of 200. If the detail id matches no row, nothing is inserted and SCOPE_IDENTITY
        ' is NULL, so Convert.ToInt32 throws.
        Dim sqlText As String = "INSERT INTO dbo.cl_insurance_claim_header
    (claim_ref, branch_code, ins_com_id, insurance_cust_code, claim_status, claim_date, due_date, invoice_count,
     total_claim_amt, total_accepted_amt, total_rejected_amt, total_paid_amt, balance_amt, notes, created_by, created_date, modified_by, modified_date)
SELECT '', d.branch_code, d.ins_com_id, d.insurance_cust_code, @claim_status, GETDATE(), d.due_date, 1,
       d.insurance_amt, d.accepted_amt, d.rejected_amt + d.writeoff_amt, d.paid_amt, d.balance_amt,
       'Auto-created from claim workbench', @user_id, GETDATE(), @user_id, GETDATE()
FROM dbo.cl_insurance_claim_detail d
WHERE d.claim_detail_id = @claim_detail_id;
SELECT CONVERT(int, SCOPE_IDENTITY());"
        Using cmd As New SqlCommand(sqlText, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = claimDetailId
            cmd.Parameters.Add("@claim_status", SqlDbType.VarChar, 30).Value = ClaimStatusSubmitted
            cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = SafeText(userId)
            claimId = Convert.ToInt32(cmd.ExecuteScalar())
        End Using
        ' The reference is the id zero-padded to six digits: id 42 becomes ICL-000042. Ids over
        ' six digits keep only the last six, so 1234567 becomes ICL-234567. The same batch then
        ' links the detail to the header.
        Using updateRef As New SqlCommand("UPDATE dbo.cl_insurance_claim_header
 SET claim_ref = 'ICL-' + RIGHT('000000' + CONVERT(varchar(20), @claim_id), 6)
 WHERE claim_id = @claim_id;

UPDATE dbo.cl_insurance_claim_detail
 SET claim_id = @claim_id
 WHERE claim_detail_id = @claim_detail_id;", con, trn)
            updateRef.CommandType = CommandType.Text
            updateRef.CommandTimeout = 0
            updateRef.Parameters.Add("@claim_id", SqlDbType.Int).Value = claimId
            updateRef.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = claimDetailId
            updateRef.ExecuteNonQuery()
        End Using
        Return claimId
    End Function

End Class
