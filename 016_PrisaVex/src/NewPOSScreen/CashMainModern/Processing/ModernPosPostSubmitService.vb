' Checks a just-submitted bill by reading it back from the database and comparing it with what was
' submitted, then packages that check with the receipt outcome and the ZATCA export folder into
' one handoff result. VerifyPostedBill collects problems as text blockers on a verification
' object, and it reads the bill back only when both the bill number and the branch code are
' present. A read-back bill must have a header, a net amount within 0.01 of the submitted one, at
' least one transaction line and at least one payment row. BuildHandoff always runs
' VerifyPostedBill first, and its success follows the verification alone, not the receipt or the
' folder.
Imports System.Data.SqlClient
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class ModernPosPostSubmitService
    Implements IModernPosPostSubmitService

    ''' <summary>
    ''' Returns Ok with the verification as Data only when no blocker was recorded; otherwise it
    ''' returns a failed result that still carries the verification, so callers can show its
    ''' blockers. The early exits for a null submit result or a blank bill number return a plain
    ''' failure with no verification Data attached.
    ''' </summary>
    Public Function VerifyPostedBill(submitResult As ModernPosPostingSubmitResult) As ModernPosOperationResult Implements IModernPosPostSubmitService.VerifyPostedBill
        Dim verification As New ModernPosPostSubmitVerificationResult()
        If submitResult Is Nothing Then
            Return ModernPosOperationResult.Fail("Submit result is missing.", True)
        End If

        verification.BillNo = SafeText(submitResult.BillNo)
        verification.ExpectedNetAmount = submitResult.NetAmount
        If String.IsNullOrWhiteSpace(verification.BillNo) Then
            verification.Blockers.Add("Posted bill number is missing.")
            verification.Message = "Posted bill verification failed: missing bill number."
            Return ModernPosOperationResult.Fail(verification.Message, True)
        End If

        ' The branch code comes from the submitted bill header first and falls back to
        ' Code.Branch_Code. A blank result becomes a blocker and skips the database read.
        verification.BranchCode = ResolveBranchCode(submitResult)
        If String.IsNullOrWhiteSpace(verification.BranchCode) Then
            verification.Blockers.Add("Branch code is missing.")
        End If

        ' The read-back runs only when there are no earlier blockers, and at this point the only
        ' possible blocker is the branch-code one.
        If verification.Blockers.Count = 0 Then
            Try
                ' Any exception from connecting, reading or validating becomes a blocker message
                ' instead of propagating, so the method returns a failed result rather than
                ' throwing.
                Using connection As SqlConnection = Code.GetConnection(60)
                    If connection Is Nothing Then
                        verification.Blockers.Add("Database connection could not be opened for posted bill verification.")
                    Else
                        verification.PostedBill = LanriDex.POSBillReader.FillBillModel(connection, verification.BillNo, verification.BranchCode)
                        ValidateReadBackBill(verification)
                    End If
                End Using
            Catch ex As Exception
                verification.Blockers.Add("Posted bill verification error: " & ex.Message)
            End Try
        End If

        ' Passed is derived only from the blocker count. The message must be built after it
        ' because BuildVerificationMessage branches on Passed.
        verification.Passed = verification.Blockers.Count = 0
        verification.Message = BuildVerificationMessage(verification)
        If verification.Passed Then
            Return ModernPosOperationResult.Ok(verification.Message, verification, True)
        End If

        Return New ModernPosOperationResult() With {
            .Success = False,
            .Message = verification.Message,
            .Data = verification,
            .RequiresFocusBarcode = True
        }
    End Function

    ''' <summary>
    ''' Success mirrors the verification result alone; a missing receipt result or an empty ZATCA
    ''' folder only changes the summary text. When verification exited early (null submit result or
    ''' blank bill number), the failure carries no Data, so TryCast leaves verification as Nothing
    ''' and the summary starts with "Verification unavailable".
    ''' </summary>
    Public Function BuildHandoff(submitResult As ModernPosPostingSubmitResult, receiptResult As ModernPosOperationResult, zatcaExportFolder As String) As ModernPosOperationResult Implements IModernPosPostSubmitService.BuildHandoff
        Dim verification As ModernPosPostSubmitVerificationResult = Nothing
        Dim verificationResult As ModernPosOperationResult = VerifyPostedBill(submitResult)
        If verificationResult IsNot Nothing Then
            verification = TryCast(verificationResult.Data, ModernPosPostSubmitVerificationResult)
        End If

        Dim handoff As New ModernPosPostSubmitHandoffResult() With {
            .Verification = verification,
            .ReceiptResult = receiptResult,
            .ZatcaExportFolder = If(zatcaExportFolder, ""),
            .ZatcaWatcherReady = Not String.IsNullOrWhiteSpace(zatcaExportFolder)
        }
        handoff.SummaryMessage = BuildHandoffMessage(handoff)
        If verificationResult IsNot Nothing AndAlso verificationResult.Success Then
            Return ModernPosOperationResult.Ok(handoff.SummaryMessage, handoff, True)
        End If

        Return New ModernPosOperationResult() With {
            .Success = False,
            .Message = handoff.SummaryMessage,
            .Data = handoff,
            .RequiresFocusBarcode = True
        }
    End Function

    ''' <summary>
    ''' Appends one blocker per failed rule instead of stopping at the first. A missing bill or a
    ''' missing header skips all the later checks.
    ''' </summary>
    Private Shared Sub ValidateReadBackBill(verification As ModernPosPostSubmitVerificationResult)
        If verification Is Nothing Then Return
        Dim bill As LanriDex.BillMasterModel = verification.PostedBill
        If bill Is Nothing Then
            verification.Blockers.Add("Posted bill could not be read back.")
            Return
        End If
        If bill.Bill Is Nothing Then
            verification.Blockers.Add("Posted bill header is missing.")
        Else
            ' A NetAmt that cannot be converted reads as 0, which then fails the comparison unless
            ' the submitted net was itself within 0.01 of zero.
            verification.ReadBackNetAmount = SafeDecimal(bill.Bill.NetAmt)
            ' Example: a submitted net of 100.00 and a read-back of 100.01 differ by exactly 0.01
            ' and pass; a read-back of 100.02 adds a blocker.
            If Math.Abs(verification.ReadBackNetAmount - verification.ExpectedNetAmount) > 0.01D Then
                verification.Blockers.Add("Read-back net amount does not match submitted net amount.")
            End If

            verification.TransactionCount = If(bill.TranList Is Nothing, 0, bill.TranList.Count)
            If verification.TransactionCount <= 0 Then
                verification.Blockers.Add("Posted bill read-back has no transaction lines.")
            End If

            verification.PaymentCount = If(bill.PaymentList Is Nothing, 0, bill.PaymentList.Count)
            If verification.PaymentCount <= 0 Then
                verification.Blockers.Add("Posted bill read-back has no payment rows.")
            End If
        End If
    End Sub

    Private Shared Function BuildVerificationMessage(verification As ModernPosPostSubmitVerificationResult) As String
        If verification Is Nothing Then Return "Posted bill verification was not created."
        If verification.Passed Then
            Return "Verified posted bill #" & verification.BillNo & " (" & verification.TransactionCount.ToString() & " line(s), " & verification.PaymentCount.ToString() & " payment(s))."
        End If
        ' Blockers are joined with "; " in the order they were added.
        Return "Posted bill verification failed: " & String.Join("; ", verification.Blockers.ToArray())
    End Function

    Private Shared Function BuildHandoffMessage(handoff As ModernPosPostSubmitHandoffResult) As String
        If handoff Is Nothing Then Return "Post-submit handoff was not created."
        ' The verification, receipt and ZATCA parts are always joined with single spaces, each
        ' part replaced by fixed text when its source is missing.
        Dim verificationMessage As String = If(handoff.Verification Is Nothing, "Verification unavailable", handoff.Verification.Message)
        Dim receiptMessage As String = If(handoff.ReceiptResult Is Nothing, "Receipt not attempted.", handoff.ReceiptResult.Message)
        Dim zatcaMessage As String = If(handoff.ZatcaWatcherReady, "ZATCA watcher ready.", "ZATCA export path not selected.")
        Return verificationMessage & " " & receiptMessage & " " & zatcaMessage
    End Function

    ''' <summary>
    ''' Both lookups are wrapped so that a failure in either falls through. A blank or failing
    ''' submitted branch code moves on to Code.Branch_Code, and a failure there yields an empty
    ''' string, which VerifyPostedBill treats as a blocker.
    ''' </summary>
    Private Shared Function ResolveBranchCode(submitResult As ModernPosPostingSubmitResult) As String
        Try
            If submitResult IsNot Nothing AndAlso submitResult.PostedBill IsNot Nothing AndAlso submitResult.PostedBill.Bill IsNot Nothing Then
                Dim value As String = SafeText(submitResult.PostedBill.Bill.branchCode)
                If Not String.IsNullOrWhiteSpace(value) Then Return value
            End If
        Catch
        End Try
        Try
            Return If(Code.Branch_Code, "")
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Null or non-convertible values become 0 instead of raising, so a bad header amount shows up
    ''' as an amount mismatch.
    ''' </summary>
    Private Shared Function SafeDecimal(value As Object) As Decimal
        Try
            If value Is Nothing Then Return 0D
            Return Convert.ToDecimal(value)
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Trims the converted text. Null or a conversion failure yields an empty string, which callers
    ''' test with IsNullOrWhiteSpace.
    ''' </summary>
    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing Then Return ""
        Try
            Return Convert.ToString(value).Trim()
        Catch
            Return ""
        End Try
    End Function
End Class
End Namespace
