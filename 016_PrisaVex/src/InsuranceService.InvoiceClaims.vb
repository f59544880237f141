' Reads, validates and writes insurance claim data for sales invoices and point-of-sale bills held
' in SQL Server. GetInvoiceInsurance, ClearDraftInsuranceForInvoice and SaveInvoiceInsuranceClaim
' each accept an optional connection and transaction. They close a connection only when they own
' it, and the two write methods commit only a transaction they opened themselves, so a caller can
' group several calls into one atomic unit. Schema probes (TableExists, ColumnExists) shape the
' SQL, so the code also runs against databases that lack the claim-detail table or newer columns
' of cl_sales_invoice_insurance. SavePosInsuranceClaimsFromBill sends each insurance payment of a
' bill through SaveInvoiceInsuranceClaim inside one shared transaction. The share calculators and
' status validators are pure helpers with no database access.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports LanriDex

Partial Public NotInheritable Class InsuranceService

    ''' <summary>
    ''' Returns the insurance split recorded for one document, or Nothing when docRef is blank, the
    ''' cl_sales_invoice_insurance table is absent or no row matches. An empty branchCode matches
    ''' rows of any branch. When the caller's connection and transaction are given, the read runs
    ''' inside that transaction and sees its uncommitted writes.
    ''' </summary>
    Public Shared Function GetInvoiceInsurance(docRef As String,
                                               Optional branchCode As String = "",
                                               Optional con As SqlConnection = Nothing,
                                               Optional trn As SqlTransaction = Nothing) As InvoiceInsuranceInfo
        If String.IsNullOrWhiteSpace(docRef) Then Return Nothing

        ' conOpened starts as the caller's connection; ownConnection records whether this method
        ' became responsible for it, and only then does the Finally block close and dispose it.
        Dim conOpened As SqlConnection = con
        Dim ownConnection As Boolean = False
        Try
            EnsureConnection(conOpened, ownConnection)

            ' Checked before any column probe, since the SELECT below would fail against a missing
            ' table.
            If Not TableExists(conOpened, trn, "cl_sales_invoice_insurance") Then Return Nothing

            ' Each expression below comes from a schema probe. When the column exists it is read
            ' with ISNULL and a default; otherwise a typed constant with the same default is
            ' selected under the same alias, so the reader code never needs to know which columns
            ' exist. For example, without paid_amt the query returns CAST(0 AS decimal(18,3)) AS
            ' paid_amt and PaidAmount becomes 0.
            Dim insuranceCompanyCustomerCodeExpr As String =
                If(ColumnExists(conOpened, trn, "cl_insurance_company_master", "cust_code"), "ISNULL(i.cust_code,'')", "CAST('' AS varchar(50))")
            Dim sourceDocTypeExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "source_doc_type"), "ISNULL(sii.source_doc_type,'IN')", "CAST('IN' AS varchar(20))")
            Dim patientCustomerCodeExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "patient_cust_code"), "ISNULL(sii.patient_cust_code,'')", "CAST('' AS varchar(50))")
            Dim totalInvoiceAmountExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "total_invoice_amt"), "ISNULL(sii.total_invoice_amt,0)", "CAST(0 AS decimal(18,3))")
            Dim patientAmountExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "patient_amt"), "ISNULL(sii.patient_amt,0)", "CAST(0 AS decimal(18,3))")
            Dim acceptedAmountExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "accepted_amt"), "ISNULL(sii.accepted_amt,0)", "CAST(0 AS decimal(18,3))")
            Dim rejectedAmountExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "rejected_amt"), "ISNULL(sii.rejected_amt,0)", "CAST(0 AS decimal(18,3))")
            Dim paidAmountExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "paid_amt"), "ISNULL(sii.paid_amt,0)", "CAST(0 AS decimal(18,3))")
            Dim writeOffAmountExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "writeoff_amt"), "ISNULL(sii.writeoff_amt,0)", "CAST(0 AS decimal(18,3))")
            ' balance_amt falls back twice: a NULL balance uses insurance_amt, and a database
            ' without the column always reports insurance_amt as the balance, so an untouched
            ' claim of 80 shows a balance of 80.
            Dim balanceAmountExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "balance_amt"), "ISNULL(sii.balance_amt, ISNULL(sii.insurance_amt,0))", "ISNULL(sii.insurance_amt,0)")
            ' The only expression with no non-null fallback, matching the nullable DueDate it is
            ' read into.
            Dim dueDateExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "due_date"), "sii.due_date", "CAST(NULL AS datetime)")
            Dim claimStatusExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "claim_status"), "ISNULL(sii.claim_status,'Draft')", "CAST('Draft' AS varchar(30))")
            Dim claimDetailIdExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "claim_detail_id"), "ISNULL(sii.claim_detail_id,0)", "CAST(0 AS int)")
            Dim memberNoExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "member_no"), "ISNULL(sii.member_no,'')", "CAST('' AS varchar(80))")
            Dim policyNoExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "policy_no"), "ISNULL(sii.policy_no,'')", "CAST('' AS varchar(80))")
            Dim approvalRefExpr As String =
                If(ColumnExists(conOpened, trn, "cl_sales_invoice_insurance", "approval_ref"), "ISNULL(sii.approval_ref,'')", "CAST('' AS varchar(80))")

            ' The WHERE clause treats @branch_code = '' as a wildcard. With several branch rows
            ' for one doc_ref, ORDER BY branch_code makes TOP 1 pick the lowest code, so rows for
            ' B02 and B01 return B01. Only the schema-derived fragments are concatenated into the
            ' text; caller values travel as parameters.
            Dim sql As String =
                "SELECT TOP 1 sii.doc_ref," & vbCrLf &
                "        " & sourceDocTypeExpr & " AS source_doc_type," & vbCrLf &
                "        sii.branch_code," & vbCrLf &
                "        " & patientCustomerCodeExpr & " AS patient_cust_code," & vbCrLf &
                "        ISNULL(sii.ins_com_id,0) AS ins_com_id," & vbCrLf &
                "        " & insuranceCompanyCustomerCodeExpr & " AS insurance_cust_code," & vbCrLf &
                "        ISNULL(sii.deduct_amt,0) AS deduct_amt," & vbCrLf &
                "        ISNULL(sii.deduct_perc,0) AS deduct_perc," & vbCrLf &
                "        ISNULL(sii.acc_ref,'') AS acc_ref," & vbCrLf &
                "        " & totalInvoiceAmountExpr & " AS total_invoice_amt," & vbCrLf &
                "        ISNULL(sii.insurance_amt,0) AS insurance_amt," & vbCrLf &
                "        " & patientAmountExpr & " AS patient_amt," & vbCrLf &
                "        " & acceptedAmountExpr & " AS accepted_amt," & vbCrLf &
                "        " & rejectedAmountExpr & " AS rejected_amt," & vbCrLf &
                "        " & paidAmountExpr & " AS paid_amt," & vbCrLf &
                "        " & writeOffAmountExpr & " AS writeoff_amt," & vbCrLf &
                "        " & balanceAmountExpr & " AS balance_amt," & vbCrLf &
                "        " & dueDateExpr & " AS due_date," & vbCrLf &
                "        " & claimStatusExpr & " AS claim_status," & vbCrLf &
                "        " & claimDetailIdExpr & " AS claim_detail_id," & vbCrLf &
                "        " & memberNoExpr & " AS member_no," & vbCrLf &
                "        " & policyNoExpr & " AS policy_no," & vbCrLf &
                "        " & approvalRefExpr & " AS approval_ref" & vbCrLf &
                " FROM cl_sales_invoice_insurance sii" & vbCrLf &
                " LEFT JOIN cl_insurance_company_master i ON i.ins_com_id = sii.ins_com_id" & vbCrLf &
                " WHERE sii.doc_ref = @doc_ref" & vbCrLf &
                "   AND (@branch_code = '' OR sii.branch_code = @branch_code)" & vbCrLf &
                " ORDER BY sii.branch_code;"

            Using cmd As New SqlCommand(sql, conOpened, trn)
                cmd.CommandType = CommandType.Text
                ' A CommandTimeout of 0 lets the query run without a time limit.
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
                ' The SQL relies on an empty string, not NULL, to mean any branch, because a NULL
                ' parameter would make both sides of the OR unknown and exclude every row.
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = SafeText(branchCode)

                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    ' Only the first row is read. Returning from inside the Using blocks disposes
                    ' the reader and command before the Finally block releases an owned
                    ' connection.
                    If rdr.Read() Then
                        Return New InvoiceInsuranceInfo With {
                            .DocRef = SafeText(rdr("doc_ref")),
                            .SourceDocType = SafeText(rdr("source_doc_type")),
                            .BranchCode = SafeText(rdr("branch_code")),
                            .PatientCustomerCode = SafeText(rdr("patient_cust_code")),
                            .InsuranceCompanyId = SafeInt(rdr("ins_com_id")),
                            .InsuranceCustomerCode = SafeText(rdr("insurance_cust_code")),
                            .DeductAmount = SafeDecimal(rdr("deduct_amt")),
                            .DeductPercentage = SafeDecimal(rdr("deduct_perc")),
                            .AccountRef = SafeText(rdr("acc_ref")),
                            .TotalInvoiceAmount = SafeDecimal(rdr("total_invoice_amt")),
                            .InsuranceAmount = SafeDecimal(rdr("insurance_amt")),
                            .PatientAmount = SafeDecimal(rdr("patient_amt")),
                            .AcceptedAmount = SafeDecimal(rdr("accepted_amt")),
                            .RejectedAmount = SafeDecimal(rdr("rejected_amt")),
                            .PaidAmount = SafeDecimal(rdr("paid_amt")),
                            .WriteOffAmount = SafeDecimal(rdr("writeoff_amt")),
                            .BalanceAmount = SafeDecimal(rdr("balance_amt")),
                            .DueDate = SafeNullableDate(rdr("due_date")),
                            .Status = SafeText(rdr("claim_status")),
                            .ClaimDetailId = SafeInt(rdr("claim_detail_id")),
                            .MemberNo = SafeText(rdr("member_no")),
                            .PolicyNo = SafeText(rdr("policy_no")),
                            .ApprovalReference = SafeText(rdr("approval_ref"))
                        }
                    End If
                End Using
            End Using

            ' Reached when the query finds no matching row.
            Return Nothing
        Finally
            If ownConnection AndAlso conOpened IsNot Nothing Then
                conOpened.Close()
                conOpened.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Splits a total between insurer and patient, starting from the insurer's side. A positive
    ''' percentage overrides insuranceAmount; the insurer share is clamped between 0 and the total
    ''' and then rounded, and the patient takes the rounded remainder. For example, total 200 with
    ''' percentage 15 gives insurance 30 and patient 170, while percentage 0 with amount 250 clamps
    ''' to insurance 200 and patient 0.
    ''' </summary>
    Public Shared Function CalculateFromInsuranceShare(totalAmount As Decimal,
                                                      insuranceAmount As Decimal,
                                                      insurancePercentage As Decimal,
                                                      Optional roundingDecimals As Integer = 3) As InsuranceShareResult
        Dim normalizedTotal As Decimal = NormalizeAmount(totalAmount)
        Dim normalizedInsurance As Decimal = NormalizeAmount(insuranceAmount)
        Dim normalizedPercentage As Decimal = NormalizePercentage(insurancePercentage)

        Dim insurancePortion As Decimal = normalizedInsurance
        If normalizedPercentage > 0D Then
            insurancePortion = normalizedTotal * (normalizedPercentage / 100D)
        End If

        ' Clamping happens before rounding, so the share passed to RoundAmount lies between zero
        ' and the total.
        insurancePortion = Clamp(insurancePortion, 0D, normalizedTotal)
        insurancePortion = RoundAmount(insurancePortion, roundingDecimals)
        ' The patient share is derived from the already rounded insurer share rather than computed
        ' separately. Both parts therefore come from one figure and add back exactly to the total
        ' whenever the total has no more than roundingDecimals places.
        Dim patientPortion As Decimal = RoundAmount(normalizedTotal - insurancePortion, roundingDecimals)

        ' DeductAmount and DeductPercentage carry the normalized inputs back, not the computed
        ' shares. IsValid is always True because this method has no rejection path.
        Return New InsuranceShareResult With {
            .TotalAmount = normalizedTotal,
            .PatientShare = patientPortion,
            .InsuranceShare = insurancePortion,
            .DeductAmount = normalizedInsurance,
            .DeductPercentage = normalizedPercentage,
            .IsValid = True,
            .Message = String.Empty
        }
    End Function

    ''' <summary>
    ''' Mirror of CalculateFromInsuranceShare, starting from the patient's side. A positive
    ''' patientPercentage overrides patientAmount, the patient share is clamped between 0 and the
    ''' total and rounded, and the insurer receives the remainder. For example, total 200 with
    ''' patient percentage 20 gives patient 40 and insurance 160; percentage 0 with patient amount
    ''' 50 gives patient 50 and insurance 150.
    ''' </summary>
    Public Shared Function CalculateFromPatientShare(totalAmount As Decimal,
                                                    patientAmount As Decimal,
                                                    patientPercentage As Decimal,
                                                    Optional roundingDecimals As Integer = 3) As InsuranceShareResult
        Dim normalizedTotal As Decimal = NormalizeAmount(totalAmount)
        Dim normalizedPatient As Decimal = NormalizeAmount(patientAmount)
        Dim normalizedPercentage As Decimal = NormalizePercentage(patientPercentage)

        Dim patientPortion As Decimal = normalizedPatient
        If normalizedPercentage > 0D Then
            patientPortion = normalizedTotal * (normalizedPercentage / 100D)
        End If

        patientPortion = Clamp(patientPortion, 0D, normalizedTotal)
        patientPortion = RoundAmount(patientPortion, roundingDecimals)
        Dim insurancePortion As Decimal = RoundAmount(normalizedTotal - patientPortion, roundingDecimals)

        ' Here DeductAmount reports the normalized patient amount, whereas
        ' CalculateFromInsuranceShare reports the insurer-side input in the same field.
        Return New InsuranceShareResult With {
            .TotalAmount = normalizedTotal,
            .PatientShare = patientPortion,
            .InsuranceShare = insurancePortion,
            .DeductAmount = normalizedPatient,
            .DeductPercentage = normalizedPercentage,
            .IsValid = True,
            .Message = String.Empty
        }
    End Function

    ''' <summary>
    ''' Accepts only the eleven ClaimStatus constants listed, matching the SafeText form of the
    ''' input; any other value returns False.
    ''' </summary>
    Public Shared Function IsValidClaimStatus(status As String) As Boolean
        Select Case SafeText(status)
            Case ClaimStatusDraft,
                 ClaimStatusReviewed,
                 ClaimStatusSubmitted,
                 ClaimStatusAccepted,
                 ClaimStatusPartiallyAccepted,
                 ClaimStatusRejected,
                 ClaimStatusPaid,
                 ClaimStatusClosed,
                 ClaimStatusCorrected,
                 ClaimStatusResubmitted,
                 ClaimStatusWrittenOff
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Throws ApplicationException at the first rule a status change breaks and returns normally
    ''' when the change is allowed, so callers run it before writing the new status. The checks run
    ''' in this order. The target must be a known status and must differ from the current one,
    ''' ignoring case. It must pass ValidateClaimStatusTransition and must not return a
    ''' submitted-or-later claim to Draft. A claim with a positive balance cannot be closed, and for
    ''' amount-bearing statuses the action amount may not exceed the balance.
    ''' </summary>
    Public Shared Sub ValidateClaimStatusChange(oldStatus As String,
                                                newStatus As String,
                                                balanceAmount As Decimal,
                                                actionAmount As Decimal)
        If Not IsValidClaimStatus(newStatus) Then
            Throw New ApplicationException("Invalid claim status: " & SafeText(newStatus))
        End If

        ' Normalized after the validity check, so the comparisons below work on SafeText output.
        oldStatus = SafeText(oldStatus)
        newStatus = SafeText(newStatus)

        ' Re-selecting the current status is rejected before any transition rule runs.
        If String.Equals(oldStatus, newStatus, StringComparison.OrdinalIgnoreCase) Then
            Throw New ApplicationException("Selected target status is already the current status.")
        End If

        ValidateClaimStatusTransition(oldStatus, newStatus)

        ' Runs after the general transition check, so it still blocks any path into Draft that
        ' ValidateClaimStatusTransition would permit.
        If IsSubmittedOrLater(oldStatus) AndAlso newStatus = ClaimStatusDraft Then
            Throw New ApplicationException("Submitted claims cannot be moved back to Draft.")
        End If

        ' A zero or negative balance allows Closed: a balance of 0.000 passes, while 0.001 throws.
        If newStatus = ClaimStatusClosed AndAlso balanceAmount > 0D Then
            Throw New ApplicationException("Claim cannot be closed while it still has an open balance.")
        End If

        ' With a balance of 100 and an action of 120, the change is refused when
        ' IsClaimAmountStatus is true for the new status; the same amounts pass for any other
        ' status.
        actionAmount = NormalizeAmount(actionAmount)
        If actionAmount > balanceAmount AndAlso IsClaimAmountStatus(newStatus) Then
            Throw New ApplicationException("Action amount cannot exceed the open claim balance.")
        End If
    End Sub

    ''' <summary>
    ''' Deletes a document's insurance records while they are still Draft or Reviewed, and refuses
    ''' when any claim-detail row for it has moved past those states. An empty branchCode or
    ''' sourceDocType acts as a wildcard in each statement. All deletes run in one transaction,
    ''' either the caller's or one opened and committed here.
    ''' </summary>
    Public Shared Sub ClearDraftInsuranceForInvoice(docRef As String,
                                                    branchCode As String,
                                                    Optional sourceDocType As String = "",
                                                    Optional con As SqlConnection = Nothing,
                                                    Optional trn As SqlTransaction = Nothing)
        If String.IsNullOrWhiteSpace(docRef) Then Return

        Dim conOpened As SqlConnection = con
        Dim tranOpened As SqlTransaction = trn
        Dim ownConnection As Boolean = False
        Dim ownTransaction As Boolean = False
        Try
            EnsureConnection(conOpened, ownConnection)
            ' A transaction is opened only when the caller supplied none. ownTransaction then
            ' decides whether this method commits or rolls back, so a caller's transaction is left
            ' for the caller to finish.
            If tranOpened Is Nothing Then
                tranOpened = conOpened.BeginTransaction()
                ownTransaction = True
            End If

            Dim normalizedBranch As String = SafeText(branchCode)
            Dim normalizedSourceDocType As String = SafeText(sourceDocType)

            ' The claim-detail table is optional; when it is absent, only the legacy table below
            ' is cleared.
            If TableExists(conOpened, tranOpened, "cl_insurance_claim_detail") Then
                ' Finds the newest claim-detail row (highest claim_detail_id) whose status is
                ' neither Draft nor Reviewed, treating a NULL status as Draft. Any hit blocks the
                ' whole clear before a single row is deleted.
                Dim advancedStatusSql As String =
                    "SELECT TOP 1 claim_status" & vbCrLf &
                    " FROM dbo.cl_insurance_claim_detail" & vbCrLf &
                    " WHERE doc_ref = @doc_ref" & vbCrLf &
                    "   AND (@branch_code = '' OR branch_code = @branch_code)" & vbCrLf &
                    "   AND (@source_doc_type = '' OR source_doc_type = @source_doc_type)" & vbCrLf &
                    "   AND ISNULL(claim_status,'Draft') NOT IN ('Draft','Reviewed')" & vbCrLf &
                    " ORDER BY claim_detail_id DESC;"
                Using advancedStatusCmd As New SqlCommand(advancedStatusSql, conOpened, tranOpened)
                    advancedStatusCmd.CommandType = CommandType.Text
                    advancedStatusCmd.CommandTimeout = 0
                    advancedStatusCmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = SafeText(docRef)
                    advancedStatusCmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = normalizedBranch
                    advancedStatusCmd.Parameters.Add("@source_doc_type", SqlDbType.VarChar, 20).Value = normalizedSourceDocType
                    ' The blocking status goes into the error text so the user sees which state
                    ' prevents the delete.
                    Dim existingStatus As String = SafeText(advancedStatusCmd.ExecuteScalar())
                    If Not String.IsNullOrWhiteSpace(existingStatus) Then
                        Throw New ApplicationException("Insurance claim is already " & existingStatus & ". Use correction, rejection, write-off, or resubmission instead of deleting it.")
                    End If
                End Using

                ' Status-log rows are deleted first because their subquery selects claim_detail_id
                ' from the detail rows; deleting the details first would leave the subquery empty
                ' and the logs behind. Both statements share one batch and the same filters, so
                ' they remove logs and details for the same Draft or Reviewed rows.
                Dim deleteActivityLogsSql As String =
                    "DELETE FROM dbo.cl_insurance_claim_status_log" & vbCrLf &
                    " WHERE claim_detail_id IN" & vbCrLf &
                    " (" & vbCrLf &
                    "     SELECT claim_detail_id" & vbCrLf &
                    "     FROM dbo.cl_insurance_claim_detail" & vbCrLf &
                    "     WHERE doc_ref = @doc_ref" & vbCrLf &
                    "       AND (@branch_code = '' OR branch_code = @branch_code)" & vbCrLf &
                    "       AND (@source_doc_type = '' OR source_doc_type = @source_doc_type)" & vbCrLf &
                    "       AND ISNULL(claim_status,'Draft') IN ('Draft','Reviewed')" & vbCrLf &
                    " );" & vbCrLf &
                    "DELETE FROM dbo.cl_insurance_claim_detail" & vbCrLf &
                    " WHERE doc_ref = @doc_ref" & vbCrLf &
                    "   AND (@branch_code = '' OR branch_code = @branch_code)" & vbCrLf &
                    "   AND (@source_doc_type = '' OR source_doc_type = @source_doc_type)" & vbCrLf &
                    "   AND ISNULL(claim_status,'Draft') IN ('Draft','Reviewed');"
                Using deleteDetailCmd As New SqlCommand(deleteActivityLogsSql, conOpened, tranOpened)
                    deleteDetailCmd.CommandType = CommandType.Text
                    deleteDetailCmd.CommandTimeout = 0
                    deleteDetailCmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = SafeText(docRef)
                    deleteDetailCmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = normalizedBranch
                    deleteDetailCmd.Parameters.Add("@source_doc_type", SqlDbType.VarChar, 20).Value = normalizedSourceDocType
                    deleteDetailCmd.ExecuteNonQuery()
                End Using
            End If

            ' The legacy WHERE clause grows only with the columns the table has. Without
            ' claim_status, every matching row is deleted whatever its state; without
            ' source_doc_type, the source filter is dropped while @source_doc_type is still bound.
            If TableExists(conOpened, tranOpened, "cl_sales_invoice_insurance") Then
                Dim draftStatusPredicate As String = String.Empty
                If ColumnExists(conOpened, tranOpened, "cl_sales_invoice_insurance", "claim_status") Then
                    draftStatusPredicate = " AND ISNULL(claim_status,'Draft') IN ('Draft','Reviewed')"
                End If
                Dim sourceDocTypePredicate As String = String.Empty
                If ColumnExists(conOpened, tranOpened, "cl_sales_invoice_insurance", "source_doc_type") Then
                    sourceDocTypePredicate = " AND (@source_doc_type = '' OR source_doc_type = @source_doc_type)"
                End If

                Dim deleteLegacySql As String =
                    "DELETE FROM dbo.cl_sales_invoice_insurance" & vbCrLf &
                    " WHERE doc_ref = @doc_ref" & vbCrLf &
                    "   AND (@branch_code = '' OR branch_code = @branch_code)" &
                    sourceDocTypePredicate &
                    draftStatusPredicate & ";"
                Using deleteLegacyCmd As New SqlCommand(deleteLegacySql, conOpened, tranOpened)
                    deleteLegacyCmd.CommandType = CommandType.Text
                    deleteLegacyCmd.CommandTimeout = 0
                    deleteLegacyCmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = SafeText(docRef)
                    deleteLegacyCmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = normalizedBranch
                    deleteLegacyCmd.Parameters.Add("@source_doc_type", SqlDbType.VarChar, 20).Value = normalizedSourceDocType
                    deleteLegacyCmd.ExecuteNonQuery()
                End Using
            End If

            ' Committed only when this method opened the transaction.
            If ownTransaction Then tranOpened.Commit()
        Catch
            If ownTransaction AndAlso tranOpened IsNot Nothing Then
                ' Rollback errors are swallowed so that the original exception, rethrown by Throw,
                ' is the one the caller sees.
                Try : tranOpened.Rollback() : Catch : End Try
            End If
            Throw
        Finally
            If ownConnection AndAlso conOpened IsNot Nothing Then
                conOpened.Close()
                conOpened.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Validates and stores one insurance claim and returns the id from UpsertClaimDetail, or 0
    ''' when there is nothing to store or no claim-detail table exists. It mutates input as it goes:
    ''' normalization, account and customer codes copied from the company, and a defaulted due date
    ''' stay visible to the caller afterwards. It writes cl_sales_invoice_insurance first, then the
    ''' claim-detail table, then the link between them, all in one transaction.
    ''' </summary>
    Public Shared Function SaveInvoiceInsuranceClaim(input As ClaimInput,
                                                    Optional con As SqlConnection = Nothing,
                                                    Optional trn As SqlTransaction = Nothing) As Integer
        If input Is Nothing Then Throw New ArgumentNullException(NameOf(input))

        Dim con2 As SqlConnection = con
        Dim tran As SqlTransaction = trn
        Dim ownConnection As Boolean = False
        Dim ownTransaction As Boolean = False
        Try
            EnsureConnection(con2, ownConnection)
            If tran Is Nothing Then
                tran = con2.BeginTransaction()
                ownTransaction = True
            End If

            ' Normalization receives the connection and transaction, so it runs inside them, and
            ' it precedes the amount check so that check sees the normalized amount. A claim with
            ' no positive insurance amount commits an owned transaction and returns 0 without
            ' running the company checks or any write below.
            NormalizeClaimInput(input, con2, tran)
            If input.InsuranceAmount <= 0D Then
                If ownTransaction Then tran.Commit()
                Return 0
            End If

            ' Company rules apply in order: the company must exist and be active, blank AccountRef
            ' and InsuranceCustomerCode are then filled from it, and posting fails only if either
            ' is still blank afterwards.
            Dim company As InsuranceCompanyInfo = GetCompany(input.InsuranceCompanyId, con2, tran)
            If company Is Nothing Then Throw New ApplicationException("Insurance company is required.")
            If Not company.IsActive Then Throw New ApplicationException("Selected insurance company is inactive.")
            If String.IsNullOrWhiteSpace(input.AccountRef) Then input.AccountRef = company.AccountRef
            If String.IsNullOrWhiteSpace(input.InsuranceCustomerCode) Then input.InsuranceCustomerCode = company.CustomerCode
            If String.IsNullOrWhiteSpace(input.AccountRef) OrElse String.IsNullOrWhiteSpace(input.InsuranceCustomerCode) Then
                Throw New ApplicationException("Selected insurance company must have linked insurance customer and receivable account before posting.")
            End If
            ' Member and policy numbers are required only when the company flags them.
            If company.RequireMemberNo AndAlso String.IsNullOrWhiteSpace(input.MemberNo) Then
                Throw New ApplicationException("Insurance member/card number is required for this company.")
            End If
            If company.RequirePolicyNo AndAlso String.IsNullOrWhiteSpace(input.PolicyNo) Then
                Throw New ApplicationException("Insurance policy number is required for this company.")
            End If

            ' With no due date given, the due date becomes the invoice date plus
            ' DefaultClaimDueDays, or plus 30 days when that setting is zero or negative; a
            ' setting of 45 gives 45 days and a setting of 0 gives 30.
            If Not input.DueDate.HasValue Then input.DueDate = input.InvoiceDate.AddDays(If(company.DefaultClaimDueDays <= 0, 30, company.DefaultClaimDueDays))
            ' The legacy row is written even when the claim-detail table exists, so
            ' GetInvoiceInsurance, which reads only cl_sales_invoice_insurance, still finds the
            ' claim.
            UpsertLegacyInvoiceInsurance(input, con2, tran)
            Dim claimDetailId As Integer = 0
            If TableExists(con2, tran, "cl_insurance_claim_detail") Then
                claimDetailId = UpsertClaimDetail(input, con2, tran)
                ' Receives the id just produced, so it must follow UpsertClaimDetail.
                LinkLegacyClaimDetail(input, claimDetailId, con2, tran)
            End If

            If ownTransaction Then tran.Commit()
            ' Stays 0 when the claim-detail table is absent, even though the legacy row was saved.
            Return claimDetailId
        Catch
            If ownTransaction AndAlso tran IsNot Nothing Then
                Try : tran.Rollback() : Catch : End Try
            End If
            Throw
        Finally
            If ownConnection AndAlso con2 IsNot Nothing Then
                con2.Close()
                con2.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates one Draft claim for each insurance payment on a point-of-sale bill. All payments
    ''' share one connection and transaction obtained here; because both are passed down,
    ''' SaveInvoiceInsuranceClaim never commits on its own. The single Commit at the end therefore
    ''' saves every claim of the bill, or none of them on any exception.
    ''' </summary>
    Public Shared Sub SavePosInsuranceClaimsFromBill(currentBill As BillMasterModel,
                                                    branchCode As String,
                                                    userId As String)
        ' A bill with no header or no payments produces no claims and touches no database.
        If currentBill Is Nothing OrElse currentBill.Bill Is Nothing Then Return
        If currentBill.PaymentList Is Nothing OrElse currentBill.PaymentList.Count = 0 Then Return

        Using con As SqlConnection = Code.GetConnection(60)
            ' When no connection is available, the method returns quietly without saving anything
            ' or raising an error.
            If con Is Nothing Then Return

            Using tran As SqlTransaction = con.BeginTransaction()
                Try
                    Dim customerCode As String = String.Empty
                    If currentBill.Customer IsNot Nothing Then customerCode = SafeText(currentBill.Customer.CustomerCode)
                    ' Bill-level values are computed once for all payments: BillType defaults to
                    ' POS, and a SalesDate equal to Date.MinValue is replaced by today.
                    Dim sourceDocType As String = If(String.IsNullOrWhiteSpace(currentBill.Bill.BillType), "POS", currentBill.Bill.BillType)
                    Dim sourceDocRef As String = SafeText(currentBill.Bill.BillNo)
                    Dim invoiceDate As Date = currentBill.Bill.SalesDate
                    If invoiceDate = Date.MinValue Then invoiceDate = Date.Today

                    For Each payment As PaymentDetail In currentBill.PaymentList
                        If payment Is Nothing Then Continue For
                        If Not IsInsurancePayment(payment) Then Continue For

                        ' The insured amount is PaymentGiven, falling back to LcAmt only when
                        ' PaymentGiven is exactly zero. PaymentGiven 0 with LcAmt 45 yields 45,
                        ' while a negative PaymentGiven is kept and the payment skipped.
                        Dim insuranceAmount As Decimal = SafeDecimal(payment.PaymentGiven)
                        If insuranceAmount = 0D Then insuranceAmount = SafeDecimal(payment.LcAmt)
                        If insuranceAmount <= 0D Then Continue For

                        ' An unresolved company throws and rolls back the whole bill, including
                        ' claims already saved for earlier payments in this transaction.
                        Dim companyId As Integer = ResolveInsuranceCompanyIdForPayment(payment, con, tran)
                        If companyId <= 0 Then
                            Throw New ApplicationException("Unable to resolve insurance company for payment " & SafeText(payment.PaymentName) & ".")
                        End If

                        ' Patient insurance is looked up only when the bill names a customer. Its
                        ' deduct figures, member, policy and approval references then fill the
                        ' claim, so a company that requires member or policy numbers can be
                        ' satisfied from the patient record.
                        Dim existingInsurance As PatientInsuranceInfo = Nothing
                        If Not String.IsNullOrWhiteSpace(customerCode) Then
                            existingInsurance = GetPatientInsurance(customerCode, con, tran)
                        End If

                        ' PatientAmount is the bill's NetAmt minus this payment's insurance
                        ' amount: NetAmt 120 with insurance 45 leaves 75 for the patient. A
                        ' non-blank branchCode argument takes precedence over the bill's own
                        ' branch code.
                        Dim input As New ClaimInput With {
                            .SourceDocType = sourceDocType,
                            .DocRef = sourceDocRef,
                            .BranchCode = If(String.IsNullOrWhiteSpace(branchCode), SafeText(currentBill.Bill.branchCode), branchCode),
                            .InvoiceDate = invoiceDate,
                            .InsuranceCompanyId = companyId,
                            .PatientCustomerCode = customerCode,
                            .AccountRef = SafeText(payment.AccRef),
                            .TotalInvoiceAmount = SafeDecimal(currentBill.Bill.NetAmt),
                            .InsuranceAmount = insuranceAmount,
                            .PatientAmount = SafeDecimal(currentBill.Bill.NetAmt) - insuranceAmount,
                            .Status = ClaimStatusDraft,
                            .UserId = userId
                        }

                        If existingInsurance IsNot Nothing Then
                            input.DeductAmount = existingInsurance.DeductAmount
                            input.DeductPercentage = existingInsurance.DeductPercentage
                            input.MemberNo = existingInsurance.MemberNo
                            input.PolicyNo = existingInsurance.PolicyNo
                            input.ApprovalReference = existingInsurance.ApprovalReference
                        End If

                        ' Saved on the shared connection and transaction, so nothing is committed
                        ' until the loop finishes.
                        SaveInvoiceInsuranceClaim(input, con, tran)
                    Next

                    tran.Commit()
                Catch
                    ' Rollback failures are ignored so the original exception reaches the caller.
                    Try : tran.Rollback() : Catch : End Try
                    Throw
                End Try
            End Using
        End Using
    End Sub
End Class
