' Reads and changes insurance claim data: it lists claim rows for a report, moves a claim detail
' row to a new status, undoes that row's last logged action, and normalizes and stores claim input
' into the invoice insurance table. Each public method takes an optional connection and
' transaction. EnsureConnection supplies a connection when none is passed, and the Finally blocks
' close it only when localOpened is set. The two write methods start their own transaction when
' the caller gives none, commit it only at the end, and roll it back on any exception. Every
' status change or reversal updates the detail row, writes a status log entry, posts accounting
' from that entry, and refreshes the claim header totals.
Imports System.Data
Imports System.Data.SqlClient

Partial Public NotInheritable Class InsuranceService


#Region "Claim Status Workflow"
#End Region


#Region "Claim Reports"
    ''' <summary>
    ''' Returns one of two result shapes, chosen by filter.ViewMode; the same filter parameters feed
    ''' both SQL texts.
    ''' </summary>
    Public Shared Function LoadClaimWorkbench(filter As ClaimReportFilter, Optional con As SqlConnection = Nothing, Optional trn As SqlTransaction = Nothing) As DataTable
        Dim cn = con
        Dim localOpened As Boolean = False
        Try
            EnsureConnection(cn, localOpened)

            Dim data As New DataTable("insurance_claims")
            ' When the detail table is not installed, the caller gets an empty table named
            ' insurance_claims instead of an error.
            If Not TableExists(cn, trn, "cl_insurance_claim_detail") Then Return data
            ' A missing filter is replaced by a default one so that AddFilterParameters always has
            ' an object to read.
            If filter Is Nothing Then filter = New ClaimReportFilter()

            Dim viewMode = SafeText(filter.ViewMode)
            Dim sql As String

            ' Only "ClaimList", in any letter case, selects the grouped view; any other value,
            ' including an empty one, gives one row per claim detail.
            If String.Equals(viewMode, "ClaimList", StringComparison.OrdinalIgnoreCase) Then
                ' Detail rows with no header are grouped under claim_id 0 and claim_ref '' for
                ' each company and status. total_rejected_amt adds write-offs to rejections. The
                ' status filter matches either the detail status or the header status. Each "to"
                ' date is compared as less than the next day, so every time on the end day is
                ' included.
                sql = "SELECT ISNULL(h.claim_id,0) AS claim_id,
        ISNULL(h.claim_ref,'') AS claim_ref,
        d.ins_com_id,
        ISNULL(i.ins_en_name,'') AS insurance_company,
        ISNULL(i.ins_ar_name,'') AS insurance_company_ar,
        ISNULL(h.claim_status, d.claim_status) AS claim_status,
        MIN(d.invoice_date) AS first_invoice_date,
        MAX(d.due_date) AS max_due_date,
        COUNT(1) AS invoice_count,
        SUM(ISNULL(d.insurance_amt,0)) AS total_claim_amt,
        SUM(ISNULL(d.accepted_amt,0)) AS total_accepted_amt,
        SUM(ISNULL(d.rejected_amt,0) + ISNULL(d.writeoff_amt,0)) AS total_rejected_amt,
        SUM(ISNULL(d.paid_amt,0)) AS total_paid_amt,
        SUM(ISNULL(d.balance_amt,0)) AS balance_amt
 FROM dbo.cl_insurance_claim_detail d
 LEFT JOIN dbo.cl_insurance_claim_header h ON h.claim_id = d.claim_id
 LEFT JOIN dbo.cl_insurance_company_master i ON i.ins_com_id = d.ins_com_id
 WHERE (@ins_com_id = 0 OR d.ins_com_id = @ins_com_id)
   AND (@branch_code = '' OR d.branch_code = @branch_code)
   AND (@status = '' OR d.claim_status = @status OR h.claim_status = @status)
   AND (@doc_ref = '' OR d.doc_ref LIKE '%' + @doc_ref + '%')
   AND (@patient_code = '' OR d.patient_cust_code = @patient_code)
   AND (@date_from IS NULL OR d.invoice_date >= @date_from)
   AND (@date_to IS NULL OR d.invoice_date < DATEADD(day, 1, @date_to))
   AND (@due_from IS NULL OR d.due_date >= @due_from)
   AND (@due_to IS NULL OR d.due_date < DATEADD(day, 1, @due_to))
 GROUP BY ISNULL(h.claim_id,0), ISNULL(h.claim_ref,''), d.ins_com_id, ISNULL(i.ins_en_name,''), ISNULL(i.ins_ar_name,''), ISNULL(h.claim_status, d.claim_status)
 ORDER BY max_due_date, claim_ref;"
            Else
                ' days_overdue counts days from due_date to now: it is negative for future due
                ' dates and 0 when there is no due date. Here the status filter checks only the
                ' detail row's status.
                sql = "SELECT d.claim_detail_id,
        ISNULL(h.claim_ref,'') AS claim_ref,
        d.source_doc_type,
        d.doc_ref,
        d.branch_code,
        d.invoice_date,
        d.due_date,
        CASE WHEN d.due_date IS NULL THEN 0 ELSE DATEDIFF(day, d.due_date, GETDATE()) END AS days_overdue,
        d.ins_com_id,
        ISNULL(i.ins_en_name,'') AS insurance_company,
        ISNULL(i.ins_ar_name,'') AS insurance_company_ar,
        d.insurance_cust_code,
        d.patient_cust_code,
        ISNULL(c.NAME,'') AS patient_name,
        ISNULL(c.AR_NAME,'') AS patient_name_ar,
        d.member_no,
        d.policy_no,
        d.approval_ref,
        d.total_invoice_amt,
        d.patient_amt,
        d.deduct_amt,
        d.deduct_perc,
        d.insurance_amt,
        d.accepted_amt,
        d.rejected_amt,
        d.writeoff_amt,
        d.paid_amt,
        d.balance_amt,
        d.claim_status
 FROM dbo.cl_insurance_claim_detail d
 LEFT JOIN dbo.cl_insurance_claim_header h ON h.claim_id = d.claim_id
 LEFT JOIN dbo.cl_insurance_company_master i ON i.ins_com_id = d.ins_com_id
 LEFT JOIN dbo.cust_master c ON c.CODE = d.patient_cust_code
 WHERE (@ins_com_id = 0 OR d.ins_com_id = @ins_com_id)
   AND (@branch_code = '' OR d.branch_code = @branch_code)
   AND (@status = '' OR d.claim_status = @status)
   AND (@doc_ref = '' OR d.doc_ref LIKE '%' + @doc_ref + '%')
   AND (@patient_code = '' OR d.patient_cust_code = @patient_code)
   AND (@date_from IS NULL OR d.invoice_date >= @date_from)
   AND (@date_to IS NULL OR d.invoice_date < DATEADD(day, 1, @date_to))
   AND (@due_from IS NULL OR d.due_date >= @due_from)
   AND (@due_to IS NULL OR d.due_date < DATEADD(day, 1, @due_to))
 ORDER BY d.due_date, d.invoice_date, d.doc_ref;"
            End If

            Using cmd As New SqlCommand(sql, cn, trn)
                cmd.CommandType = CommandType.Text
                ' A timeout of 0 lets the report run without an ADO.NET time limit.
                cmd.CommandTimeout = 0
                AddFilterParameters(cmd, filter)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(data)
                End Using
            End Using

            Return data
        Finally
            ' A connection passed in by the caller is left open; only one opened here is closed
            ' and disposed.
            If localOpened AndAlso cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Validates the request, updates the detail row's status and amounts, then logs and posts the
    ''' action, all in one transaction. It returns True or throws; it never returns False.
    ''' </summary>
    Public Shared Function ChangeClaimStatus(request As ClaimStatusChangeRequest, Optional con As SqlConnection = Nothing, Optional trn As SqlTransaction = Nothing) As Boolean
        If request Is Nothing Then Throw New ArgumentNullException(NameOf(request))
        If request.ClaimDetailId <= 0 Then Throw New ApplicationException("Please select a claim detail row.")
        If Not IsValidClaimStatus(request.NewStatus) Then Throw New ApplicationException("Invalid claim status: " & request.NewStatus)

        Dim cn = con
        Dim tr = trn
        Dim localOpened As Boolean = False
        Dim localTransaction As Boolean = False

        Try
            EnsureConnection(cn, localOpened)
            ' When the caller supplies a transaction, all work joins it and committing is left to
            ' the caller.
            If tr Is Nothing Then
                tr = cn.BeginTransaction()
                localTransaction = True
            End If

            If Not TableExists(cn, tr, "cl_insurance_claim_detail") Then Throw New ApplicationException("Insurance claim tables are not installed.")

            ' This first load is kept as the pre-change snapshot; it is passed to the status log
            ' together with the reloaded row below.
            Dim detail = LoadClaimDetailRow(request.ClaimDetailId, cn, tr, True)
            If detail Is Nothing Then Throw New ApplicationException("Selected claim detail was not found.")

            Dim oldStatus = SafeText(detail("claim_status"))
            Dim openBalance = SafeDecimal(detail("balance_amt"))
            Dim actionAmount = NormalizeAmount(request.Amount)

            ValidateClaimStatusTransition(oldStatus, request.NewStatus)

            ' For the five amount-bearing statuses, an amount that is zero or negative after
            ' normalizing means the whole open balance. For example, Paid with amount 0 and a
            ' balance of 250 acts on 250.
            If actionAmount <= 0D Then
                Select Case request.NewStatus
                    Case ClaimStatusAccepted, ClaimStatusPartiallyAccepted, ClaimStatusRejected, ClaimStatusPaid, ClaimStatusWrittenOff
                        actionAmount = openBalance
                End Select
            End If

            ' Only the amount-bearing statuses are capped. For example, Rejected for 150 against a
            ' balance of 100 throws, while Submitted with any amount passes this check.
            If actionAmount > openBalance AndAlso (request.NewStatus = ClaimStatusAccepted OrElse request.NewStatus = ClaimStatusPartiallyAccepted OrElse request.NewStatus = ClaimStatusRejected OrElse request.NewStatus = ClaimStatusPaid OrElse request.NewStatus = ClaimStatusWrittenOff) Then
                Throw New ApplicationException("Action amount cannot exceed the open claim balance.")
            End If

            ' Closed is accepted only once the balance has reached zero or below.
            If request.NewStatus = ClaimStatusClosed AndAlso openBalance > 0D Then
                Throw New ApplicationException("Claim cannot be closed while it still has an open balance.")
            End If

            If IsSubmittedOrLater(oldStatus) AndAlso request.NewStatus = ClaimStatusDraft Then
                Throw New ApplicationException("Submitted claims cannot be moved back to Draft.")
            End If

            ' Only Submitted and Resubmitted make sure a header exists and take its id. Other
            ' statuses keep the detail's claim_id, which may be 0 and then skips the header
            ' refresh.
            Dim claimId = SafeInt(detail("claim_id"))
            If request.NewStatus = ClaimStatusSubmitted OrElse request.NewStatus = ClaimStatusResubmitted Then
                claimId = EnsureClaimHeaderForDetail(request.ClaimDetailId, request.UserId, cn, tr)
            End If

            ValidateClaimAccountingRequirements(request, detail, actionAmount, cn, tr)

            ApplyClaimStatusUpdate(request, oldStatus, actionAmount, cn, tr)

            ' The row is reloaded after the update so the log stores both before and after values.
            ' The final False, 0 arguments mark this log entry as a normal action, not a reversal.
            Dim updatedDetail = LoadClaimDetailRow(request.ClaimDetailId, cn, tr, False)
            Dim statusLogId = InsertClaimStatusLog(claimId, request.ClaimDetailId, SafeText(detail("doc_ref")), SafeText(detail("branch_code")), oldStatus, request.NewStatus, actionAmount, request.Reason, request.UserId, cn, tr, detail, updatedDetail, False, 0)
            ' Accounting is posted against the new log id, so it must run after
            ' InsertClaimStatusLog.
            PostClaimActionAccountingIfNeeded(statusLogId, request, detail, updatedDetail, actionAmount, cn, tr)

            If claimId > 0 Then RefreshClaimHeaderTotals(claimId, cn, tr)

            If localTransaction Then tr.Commit()
            Return True
        Catch
            If localTransaction AndAlso tr IsNot Nothing Then
                Try : tr.Rollback() : Catch : End Try
            End If
            Throw
        Finally
            If localOpened AndAlso cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Read-only lookup that returns Nothing when the row has no reversible action. It uses the
    ''' caller's transaction if one is given and never starts its own.
    ''' </summary>
    Public Shared Function LoadLastReversibleClaimAction(claimDetailId As Integer, Optional con As SqlConnection = Nothing, Optional trn As SqlTransaction = Nothing) As ClaimStatusLogInfo
        If claimDetailId <= 0 Then Throw New ApplicationException("Please select a claim detail row.")

        Dim cn = con
        Dim localOpened As Boolean = False
        Try
            EnsureConnection(cn, localOpened)
            Dim rd = LoadLastReversibleClaimActionRow(claimDetailId, cn, trn)
            If rd Is Nothing Then Return Nothing
            Return ReadClaimStatusLogInfo(rd)
        Finally
            If localOpened AndAlso cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Restores the row to the status recorded as old_status in its last reversible log entry,
    ''' together with the amounts from before that action. It then writes a reversal log entry that
    ''' points at the undone entry.
    ''' </summary>
    Public Shared Function ReverseLastClaimStatus(request As ClaimStatusReverseRequest, Optional con As SqlConnection = Nothing, Optional trn As SqlTransaction = Nothing) As Boolean
        If request Is Nothing Then Throw New ArgumentNullException(NameOf(request))
        If request.ClaimDetailId <= 0 Then Throw New ApplicationException("Please select a claim detail row.")
        ' A reversal reason is required because it becomes part of the reversal log text.
        If String.IsNullOrWhiteSpace(request.Reason) Then Throw New ApplicationException("Please enter a reversal reason.")

        Dim cn = con
        Dim tr = trn
        Dim localOpened As Boolean = False
        Dim localTransaction As Boolean = False

        Try
            EnsureConnection(cn, localOpened)
            If tr Is Nothing Then
                tr = cn.BeginTransaction()
                localTransaction = True
            End If

            If Not TableExists(cn, tr, "cl_insurance_claim_detail") Then Throw New ApplicationException("Insurance claim tables are not installed.")
            If Not TableExists(cn, tr, "cl_insurance_claim_status_log") Then Throw New ApplicationException("Insurance claim status log is not installed.")
            ' Both reversal columns must exist, because the reversal log entry fills is_reversal
            ' and reversed_status_log_id.
            If Not ColumnExists(cn, tr, "cl_insurance_claim_status_log", "is_reversal") OrElse Not ColumnExists(cn, tr, "cl_insurance_claim_status_log", "reversed_status_log_id") Then
                Throw New ApplicationException("Insurance claim reversal metadata is not installed. Please run the latest upgrade package first.")
            End If

            Dim detail = LoadClaimDetailRow(request.ClaimDetailId, cn, tr, True)
            If detail Is Nothing Then Throw New ApplicationException("Selected claim detail was not found.")

            Dim lastLog = LoadLastReversibleClaimActionRow(request.ClaimDetailId, cn, tr)
            If lastLog Is Nothing Then Throw New ApplicationException("There is no reversible claim action for the selected row.")

            Dim statusLogId = SafeInt(lastLog("status_log_id"))
            Dim oldStatus = SafeText(lastLog("old_status"))
            Dim newStatus = SafeText(lastLog("new_status"))
            Dim currentStatus = SafeText(detail("claim_status"))

            ' An entry with no old_status gives nothing to restore, so it cannot be reversed.
            If String.IsNullOrWhiteSpace(oldStatus) Then Throw New ApplicationException("The last claim action does not have a previous status to restore.")
            ' The row must still be in the exact status the logged action produced, compared
            ' ignoring case. This stops a reversal from overwriting a row whose status has changed
            ' since.
            If Not String.Equals(currentStatus, newStatus, StringComparison.OrdinalIgnoreCase) Then
                Throw New ApplicationException("Cannot reverse the last action because the selected row is currently " & currentStatus & ", while the last action ended as " & newStatus & ". Refresh and review the row.")
            End If

            ' These start from the row's current amounts; one of the two branches below replaces
            ' them.
            Dim acceptedAmount = SafeDecimal(detail("accepted_amt"))
            Dim rejectedAmount = SafeDecimal(detail("rejected_amt"))
            Dim paidAmount = SafeDecimal(detail("paid_amt"))
            Dim writeOffAmount = SafeDecimal(detail("writeoff_amt"))
            Dim openBalance = SafeDecimal(detail("balance_amt"))

            ' The exact snapshot is used only when the log row carries all five previous amounts;
            ' otherwise the amounts are estimated.
            Dim hasFullSnapshot = HasColumnValue(lastLog, "old_accepted_amt") AndAlso
                                  HasColumnValue(lastLog, "old_rejected_amt") AndAlso
                                  HasColumnValue(lastLog, "old_paid_amt") AndAlso
                                  HasColumnValue(lastLog, "old_writeoff_amt") AndAlso
                                  HasColumnValue(lastLog, "old_balance_amt")

            If hasFullSnapshot Then
                acceptedAmount = SafeDecimal(lastLog("old_accepted_amt"))
                rejectedAmount = SafeDecimal(lastLog("old_rejected_amt"))
                paidAmount = SafeDecimal(lastLog("old_paid_amt"))
                writeOffAmount = SafeDecimal(lastLog("old_writeoff_amt"))
                openBalance = SafeDecimal(lastLog("old_balance_amt"))
            Else
                Dim actionAmount = Math.Abs(SafeDecimal(lastLog("action_amount")))
                Select Case newStatus
                    Case ClaimStatusAccepted
                        acceptedAmount = 0D
                    Case ClaimStatusPartiallyAccepted
                        acceptedAmount = Clamp(acceptedAmount - actionAmount, 0D, acceptedAmount)
                    Case ClaimStatusRejected
                        rejectedAmount = Clamp(rejectedAmount - actionAmount, 0D, rejectedAmount)
                    Case ClaimStatusPaid
                        paidAmount = Clamp(paidAmount - actionAmount, 0D, paidAmount)
                    Case ClaimStatusWrittenOff
                        writeOffAmount = Clamp(writeOffAmount - actionAmount, 0D, writeOffAmount)
                End Select
                ' The balance is recomputed without accepted_amt. For example, insurance 1000,
                ' paid 400, rejected 100 and write-off 0 give 500. A negative result is floored at
                ' 0.
                openBalance = SafeDecimal(detail("insurance_amt")) - paidAmount - rejectedAmount - writeOffAmount
                If openBalance < 0D Then openBalance = 0D
            End If

            ' The status is set back to the logged old_status, and all five amounts are
            ' overwritten in one statement.
            Using cmd As New SqlCommand("UPDATE dbo.cl_insurance_claim_detail
 SET claim_status = @claim_status,
     status_date = GETDATE(),
     accepted_amt = @accepted_amt,
     rejected_amt = @rejected_amt,
     paid_amt = @paid_amt,
     writeoff_amt = @writeoff_amt,
     balance_amt = @balance_amt,
     modified_by = @user_id,
     modified_date = GETDATE()
 WHERE claim_detail_id = @claim_detail_id;", cn, tr)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@claim_detail_id", SqlDbType.Int).Value = request.ClaimDetailId
                cmd.Parameters.Add("@claim_status", SqlDbType.VarChar, 30).Value = oldStatus
                AddDecimalParameter(cmd, "@accepted_amt", acceptedAmount)
                AddDecimalParameter(cmd, "@rejected_amt", rejectedAmount)
                AddDecimalParameter(cmd, "@paid_amt", paidAmount)
                AddDecimalParameter(cmd, "@writeoff_amt", writeOffAmount)
                AddDecimalParameter(cmd, "@balance_amt", openBalance)
                cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = SafeText(request.UserId)
                cmd.ExecuteNonQuery()
            End Using

            ' Runs inside the same transaction, after the detail row already holds the restored
            ' values.
            SyncLegacyInsuranceFromClaimDetail(request.ClaimDetailId, request.UserId, cn, tr)

            Dim updatedDetail = LoadClaimDetailRow(request.ClaimDetailId, cn, tr, False)
            ' A detail row with no claim_id falls back to the claim id stored on the log entry
            ' being reversed.
            Dim claimId = SafeInt(detail("claim_id"))
            If claimId <= 0 Then claimId = SafeInt(lastLog("claim_id"))
            Dim reversalReason = "Reversed status log #" & statusLogId.ToString & ": " & request.Reason.Trim
            ' The reversal entry runs from the current status back to old_status and carries the
            ' negated action amount. Its True flag and statusLogId tie it to the entry it undoes.
            Dim reversalLogId = InsertClaimStatusLog(claimId,
                                                    request.ClaimDetailId,
                                                    SafeText(detail("doc_ref")),
                                                    SafeText(detail("branch_code")),
                                                    currentStatus,
                                                    oldStatus,
                                                    -Math.Abs(SafeDecimal(lastLog("action_amount"))),
                                                    reversalReason,
                                                    request.UserId,
                                                    cn,
                                                    tr,
                                                    detail,
                                                    updatedDetail,
                                                    True,
                                                    statusLogId)

            ' The accounting reversal receives the original log row and is keyed to the new
            ' reversal log id.
            PostClaimAccountingReversalIfNeeded(reversalLogId, lastLog, request.UserId, cn, tr)

            If claimId > 0 Then RefreshClaimHeaderTotals(claimId, cn, tr)

            If localTransaction Then tr.Commit()
            Return True
        Catch
            If localTransaction AndAlso tr IsNot Nothing Then
                Try : tr.Rollback() : Catch : End Try
            End If
            Throw
        Finally
            If localOpened AndAlso cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Function


#End Region


#Region "Helpers"
    ''' <summary>
    ''' Maps one company record to InsuranceCompanyInfo. The second arguments are the fallbacks
    ''' handed to the Safe helpers, for example 30 default claim due days and active True.
    ''' </summary>
    Private Shared Function ReadCompany(rd As IDataRecord) As InsuranceCompanyInfo
        Return New InsuranceCompanyInfo With {
            .InsuranceCompanyId = SafeInt(rd("ins_com_id")),
            .EnglishName = SafeText(rd("ins_en_name")),
            .ArabicName = SafeText(rd("ins_ar_name")),
            .CustomerCode = SafeText(rd("cust_code")),
            .AccountRef = SafeText(rd("acc_ref")),
            .AccountName = SafeText(rd("acc_name")),
            .IsActive = SafeBool(rd("active"), True),
            .DefaultClaimDueDays = SafeIntOrDefault(rd("default_claim_due_days"), 30),
            .DefaultDeductAmount = SafeDecimal(rd("default_deduct_amt")),
            .DefaultDeductPercentage = SafeDecimal(rd("default_deduct_perc")),
            .RequireMemberNo = SafeBool(rd("require_member_no"), False),
            .RequirePolicyNo = SafeBool(rd("require_policy_no"), False),
            .WriteOffAccountRef = SafeText(rd("writeoff_acc_ref"))
        }
    End Function

    ''' <summary>
    ''' Changes the ClaimInput in place: it trims and defaults text fields, fills missing values,
    ''' checks amounts and validates the status. It throws ApplicationException when a required
    ''' value is missing or invalid.
    ''' </summary>
    Private Shared Sub NormalizeClaimInput(input As ClaimInput, con As SqlConnection, trn As SqlTransaction)
        input.SourceDocType = SafeText(input.SourceDocType)
        ' An empty source document type becomes "IN".
        If String.IsNullOrWhiteSpace(input.SourceDocType) Then input.SourceDocType = "IN"
        input.DocRef = SafeText(input.DocRef)
        input.BranchCode = SafeText(input.BranchCode)
        input.PatientCustomerCode = SafeText(input.PatientCustomerCode)
        input.InsuranceCustomerCode = SafeText(input.InsuranceCustomerCode)
        input.AccountRef = SafeText(input.AccountRef)
        input.MemberNo = SafeText(input.MemberNo)
        input.PolicyNo = SafeText(input.PolicyNo)
        input.ApprovalReference = SafeText(input.ApprovalReference)
        input.UserId = SafeText(input.UserId)

        If String.IsNullOrWhiteSpace(input.DocRef) Then Throw New ApplicationException("Invoice reference is required for insurance claim.")
        ' An empty branch falls back to Code.Branch_Code.
        If String.IsNullOrWhiteSpace(input.BranchCode) Then input.BranchCode = SafeText(Code.Branch_Code)
        ' DateTime.MinValue is treated as an unset invoice date and is replaced by today.
        If input.InvoiceDate = DateTime.MinValue Then input.InvoiceDate = Date.Today

        input.TotalInvoiceAmount = NormalizeAmount(input.TotalInvoiceAmount)
        input.InsuranceAmount = NormalizeAmount(input.InsuranceAmount)
        input.DeductAmount = NormalizeAmount(input.DeductAmount)
        input.DeductPercentage = NormalizePercentage(input.DeductPercentage)
        ' This check applies only when a total exists; with a total of 0, any insurance amount
        ' passes.
        If input.TotalInvoiceAmount > 0D AndAlso input.InsuranceAmount > input.TotalInvoiceAmount Then Throw New ApplicationException("Insurance amount cannot exceed invoice net amount.")
        If input.PatientAmount < 0D Then input.PatientAmount = 0D
        ' A zero patient share is derived from the total. For example, total 500 and insurance 350
        ' give 150. A negative share is first set to 0 and then derived the same way.
        If input.PatientAmount = 0D AndAlso input.TotalInvoiceAmount > 0D Then input.PatientAmount = Math.Max(0D, input.TotalInvoiceAmount - input.InsuranceAmount)

        input.Status = SafeText(input.Status)
        If String.IsNullOrWhiteSpace(input.Status) Then input.Status = ClaimStatusDraft
        ' The status defaults to Draft and must pass the same validation that ChangeClaimStatus
        ' uses.
        If Not IsValidClaimStatus(input.Status) Then Throw New ApplicationException("Invalid claim status: " & input.Status)
    End Sub

    ''' <summary>
    ''' Inserts or updates the invoice's row in cl_sales_invoice_insurance, keyed by doc_ref,
    ''' branch_code and ins_com_id. It does nothing when that table is missing.
    ''' </summary>
    Private Shared Sub UpsertLegacyInvoiceInsurance(input As ClaimInput, con As SqlConnection, trn As SqlTransaction)
        If Not TableExists(con, trn, "cl_sales_invoice_insurance") Then Return

        ' Optional columns are written only when the table has them. On both insert and update,
        ' the four action amounts are set to 0 and the balance is set to the full insurance
        ' amount.
        Dim values As New Dictionary(Of String, Object) From {
            {"source_doc_type", input.SourceDocType},
            {"insurance_cust_code", input.InsuranceCustomerCode},
            {"patient_cust_code", input.PatientCustomerCode},
            {"total_invoice_amt", input.TotalInvoiceAmount},
            {"patient_amt", input.PatientAmount},
            {"due_date", input.DueDate},
            {"claim_status", input.Status},
            {"accepted_amt", 0D},
            {"rejected_amt", 0D},
            {"paid_amt", 0D},
            {"writeoff_amt", 0D},
            {"balance_amt", input.InsuranceAmount},
            {"member_no", input.MemberNo},
            {"policy_no", input.PolicyNo},
            {"approval_ref", input.ApprovalReference},
            {"created_by", input.UserId},
            {"created_date", DateTime.Now},
            {"modified_by", input.UserId},
            {"modified_date", DateTime.Now}
        }

        ' These seven columns are always written. The three key columns are left out of the update
        ' list because they appear only in the WHERE clause.
        Dim insertColumns As New List(Of String) From {"doc_ref", "branch_code", "ins_com_id", "deduct_amt", "deduct_perc", "acc_ref", "insurance_amt"}
        Dim insertParameters As New List(Of String) From {"@doc_ref", "@branch_code", "@ins_com_id", "@deduct_amt", "@deduct_perc", "@acc_ref", "@insurance_amt"}
        Dim updateAssignments As New List(Of String) From {"ins_com_id = @ins_com_id", "deduct_amt = @deduct_amt", "deduct_perc = @deduct_perc", "acc_ref = @acc_ref", "insurance_amt = @insurance_amt"}

        For Each item In values
            If ColumnExists(con, trn, "cl_sales_invoice_insurance", item.Key) Then
                insertColumns.Add(item.Key)
                insertParameters.Add("@" & item.Key)
                ' created_by and created_date are set on insert but are kept unchanged on update.
                If item.Key <> "created_by" AndAlso item.Key <> "created_date" Then updateAssignments.Add(item.Key & " = @" & item.Key)
            End If
        Next

        ' UPDLOCK with HOLDLOCK keeps the checked key range locked until the transaction ends. Two
        ' callers therefore cannot both see no row and both insert.
        Dim sql As String =
            "IF EXISTS
(
    SELECT 1
    FROM dbo.cl_sales_invoice_insurance WITH (UPDLOCK, HOLDLOCK)
    WHERE doc_ref = @doc_ref
      AND branch_code = @branch_code
      AND ins_com_id = @ins_com_id
)
BEGIN
    UPDATE dbo.cl_sales_invoice_insurance
    SET " & String.Join(",
        ", updateAssignments.ToArray()) & "
    WHERE doc_ref = @doc_ref
      AND branch_code = @branch_code
      AND ins_com_id = @ins_com_id;
END
ELSE
BEGIN
    INSERT INTO dbo.cl_sales_invoice_insurance (" & String.Join(", ", insertColumns.ToArray()) & ")
    VALUES (" & String.Join(", ", insertParameters.ToArray()) & ");
END;"

        Using cmd As New SqlCommand(sql, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            ' The seven fixed parameters named in the lists above must come from
            ' AddCommonClaimParameters, because the SQL refers to them.
            AddCommonClaimParameters(cmd, input)
            For Each item In values
                ' The same ColumnExists test is repeated so that every parameter added matches a
                ' column placed in the SQL text.
                If ColumnExists(con, trn, "cl_sales_invoice_insurance", item.Key) Then AddObjectParameter(cmd, "@" & item.Key, item.Value)
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

#End Region

End Class
