' Checks a report, a PASS approval and reviewer-entered final UAT evidence, then writes the
' evidence to a text file and returns it. RecordEvidence calls Validate first and stops at its
' first message. On success it copies the report id and paths onto the evidence object and
' resolves the output folder from the injected delegate or a default under the application base
' directory. It then writes the text produced by RenderEvidence. No posting happens here; the
' written text's second line is a fixed statement that posting is disabled.
Imports System.Text
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosPostingFinalUatEvidenceService
        Implements IModernPosPostingFinalUatEvidenceService

        ''' <summary>
        ''' Supplies the output folder on each call. The default delegate returns Nothing, which
        ''' selects the fallback folder.
        ''' </summary>
        Private ReadOnly resolveEvidenceFolder As Func(Of String)

        Public Sub New(Optional resolveEvidenceFolder As Func(Of String) = Nothing)
            Me.resolveEvidenceFolder = If(resolveEvidenceFolder, Function() Nothing)
        End Sub

        Public Function RecordEvidence(report As ModernPosPostingComparisonReport,
                                       approval As ModernPosPostingApprovalDecision,
                                       evidence As ModernPosPostingFinalUatEvidence) As ModernPosOperationResult _
                                                                             Implements IModernPosPostingFinalUatEvidenceService.RecordEvidence

            ' Validate returns "" when every rule holds, otherwise the first failing rule's
            ' message. That message is returned as a failure before the evidence is changed.
            Dim validationMessage As String = Validate(report, approval, evidence)
            If Not String.IsNullOrWhiteSpace(validationMessage) Then
                Return ModernPosOperationResult.Fail(validationMessage, True)
            End If

            ' These assignments change the caller's evidence object before the write, so they stay
            ' set even if the export fails. The report id is trimmed, but the paths are copied as
            ' given.
            evidence.ReportId = (If(report.ReportId, "")).Trim()
            evidence.ReportPath = If(report.ExportPath, "")
            evidence.ApprovalAuditPath = If(approval.AuditPath, "")

            Try
                ' A blank folder from the delegate falls back to logs\modern-pos-uat under the
                ' application base directory.
                Dim folderPath As String = resolveEvidenceFolder.Invoke()
                If String.IsNullOrWhiteSpace(folderPath) Then
                    folderPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs", "modern-pos-uat")
                End If

                ' CreateDirectory also creates any missing parent folders.
                If Not IO.Directory.Exists(folderPath) Then IO.Directory.CreateDirectory(folderPath)
                ' The name joins the sanitized report id and CreatedAt to the millisecond; for
                ' example, id "A/B" becomes "A_B". Repeated exports for one report get separate
                ' files unless CreatedAt repeats exactly. EvidencePath is set before the write, so
                ' it stays set if WriteAllText fails.
                evidence.EvidencePath = IO.Path.Combine(folderPath, "posting-final-uat-evidence-" & SafeFileName(evidence.ReportId) & "-" & evidence.CreatedAt.ToString("yyyyMMdd-HHmmss-fff") & ".txt")
                ' WriteAllText replaces any existing file at that path.
                IO.File.WriteAllText(evidence.EvidencePath, RenderEvidence(report, approval, evidence), Encoding.UTF8)
            Catch ex As Exception
                Return ModernPosOperationResult.Fail("Final UAT evidence export failed: " & ex.Message, True)
            End Try

            ' The evidence object is returned as Data, and only the file name appears in the
            ' message.
            Return ModernPosOperationResult.Ok("Final UAT evidence exported (no write): " & IO.Path.GetFileName(evidence.EvidencePath), evidence, True)
        End Function

        ''' <summary>
        ''' Rules run in order and the first failure wins. The null checks must stay ahead of the
        ''' field reads that follow them.
        ''' </summary>
        Private Shared Function Validate(report As ModernPosPostingComparisonReport,
                                         approval As ModernPosPostingApprovalDecision,
                                         evidence As ModernPosPostingFinalUatEvidence) As String
            If report Is Nothing Then Return "Comparison report is required before final UAT evidence export."
            If approval Is Nothing Then Return "PASS approval audit is required before final UAT evidence export."
            If evidence Is Nothing Then Return "Final UAT evidence is required."
            If String.IsNullOrWhiteSpace(evidence.ReviewerName) Then Return "Final UAT reviewer name is required."
            If Not report.Passed Then Return "Final UAT evidence cannot be recorded while the comparison report is blocked."
            If Not report.ExportSucceeded Then Return "Final UAT evidence cannot be recorded until the comparison report export succeeds."
            ' Decision is matched trimmed and case-insensitively.
            If Not TextEquals(approval.Decision, "PASS") Then Return "Final UAT evidence requires a PASS approval decision."
            ' A false ComparisonPassed or a non-zero BlockerCount yields this same message.
            If Not approval.ComparisonPassed OrElse approval.BlockerCount <> 0 Then Return "Final UAT evidence requires a PASS approval with zero blockers."
            Return ""
        End Function

        ''' <summary>
        ''' Writes a header with ids, paths, reviewer and time, then one PASS or BLOCKED line per
        ''' validation flag, the reviewer notes, and comparison and approval summaries. The report
        ''' and approval guards let it render even with Nothing inputs, which RecordEvidence already
        ''' rules out.
        ''' </summary>
        Private Shared Function RenderEvidence(report As ModernPosPostingComparisonReport,
                                               approval As ModernPosPostingApprovalDecision,
                                               evidence As ModernPosPostingFinalUatEvidence) As String
            Dim builder As New StringBuilder()
            builder.AppendLine("Modern POS Final Posting UAT Evidence")
            builder.AppendLine("Posting: DISABLED / NO WRITE")
            builder.AppendLine("Report Id: " & evidence.ReportId)
            builder.AppendLine("Report Path: " & evidence.ReportPath)
            builder.AppendLine("Approval Audit Path: " & evidence.ApprovalAuditPath)
            builder.AppendLine("Reviewer: " & evidence.ReviewerName)
            builder.AppendLine("Created: " & evidence.CreatedAt.ToString("yyyy-MM-dd HH:mm:ss"))
            builder.AppendLine()
            builder.AppendLine("Required Evidence:")
            AppendCheck(builder, "Fiscal period/open-date validation", evidence.FiscalPeriodValidated)
            AppendCheck(builder, "Cashier permission and least privilege", evidence.CashierPermissionValidated)
            AppendCheck(builder, "Receipt printing validation", evidence.ReceiptPrintingValidated)
            AppendCheck(builder, "ZATCA success/warning/error readiness", evidence.ZatcaValidated)
            AppendCheck(builder, "Payment variants validation", evidence.PaymentVariantsValidated)
            AppendCheck(builder, "Return/void/hold/reprint flows", evidence.ReturnVoidHoldValidated)
            AppendCheck(builder, "Posted-output parity", evidence.PostedOutputParityValidated)
            AppendCheck(builder, "Rollback/disable plan", evidence.RollbackPlanValidated)
            builder.AppendLine()
            builder.AppendLine("Reviewer Notes:")
            ' Blank notes render as "(none)"; other notes are trimmed.
            builder.AppendLine(If(String.IsNullOrWhiteSpace(evidence.Notes), "(none)", evidence.Notes.Trim()))
            builder.AppendLine()
            builder.AppendLine("Comparison Summary:")
            builder.AppendLine("Passed: " & If(report Is Nothing, "False", report.Passed.ToString()))
            ' A missing collection renders as a count of 0.
            builder.AppendLine("Rows: " & If(report IsNot Nothing AndAlso report.Rows IsNot Nothing, report.Rows.Count.ToString(), "0"))
            builder.AppendLine("Blockers: " & If(report IsNot Nothing AndAlso report.Blockers IsNot Nothing, report.Blockers.Count.ToString(), "0"))
            builder.AppendLine("Warnings: " & If(report IsNot Nothing AndAlso report.Warnings IsNot Nothing, report.Warnings.Count.ToString(), "0"))
            builder.AppendLine()
            builder.AppendLine("Approval Summary:")
            builder.AppendLine("Decision: " & If(approval Is Nothing, "", approval.Decision))
            builder.AppendLine("Approval Reviewer: " & If(approval Is Nothing, "", approval.ReviewerName))
            builder.AppendLine("Approval Blockers: " & If(approval Is Nothing, "0", approval.BlockerCount.ToString()))
            Return builder.ToString()
        End Function

        Private Shared Sub AppendCheck(builder As StringBuilder, label As String, passed As Boolean)
            builder.AppendLine("- " & label & ": " & If(passed, "PASS", "BLOCKED"))
        End Sub

        ''' <summary>
        ''' Blank ids become "final-uat". Each character the current platform forbids in file names
        ''' is replaced with "_".
        ''' </summary>
        Private Shared Function SafeFileName(value As String) As String
            Dim result As String = (If(value, "")).Trim()
            If String.IsNullOrWhiteSpace(result) Then result = "final-uat"
            For Each invalid As Char In IO.Path.GetInvalidFileNameChars()
                result = result.Replace(invalid, "_"c)
            Next
            Return result
        End Function

        Private Shared Function TextEquals(left As String, right As String) As Boolean
            Return String.Equals((If(left, "")).Trim(), (If(right, "")).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace
