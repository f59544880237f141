' Checks a reviewer's PASS or BLOCK decision against a posting comparison report, then writes a
' plain-text audit file recording that decision and the report's blockers and warnings.
' RecordDecision normalizes the inputs, runs Validate, builds a ModernPosPostingApprovalDecision,
' resolves the audit folder and writes the text that RenderAudit produces. Validation failures and
' write failures come back as failed results rather than exceptions. The only instance state is
' the folder resolver supplied at construction.
Imports System.IO
Imports System.Text
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    ''' <summary>
    ''' Records Modern POS posting UAT pass/block decisions without writing
    ''' invoices, vouchers, stock, customer balances, or taxes.
    ''' </summary>
    Public Class ModernPosPostingApprovalService
        Implements IModernPosPostingApprovalService

        ''' <summary>
        ''' Supplies the audit folder; a null or blank result falls back to logs\modern-pos-uat
        ''' under the application base directory.
        ''' </summary>
        Private ReadOnly resolveAuditFolder As Func(Of String)

        Public Sub New(Optional resolveAuditFolder As Func(Of String) = Nothing)
            ' A resolver that returns Nothing stands in when none is given, so RecordDecision can
            ' invoke it without a null check and still reach the default folder.
            Me.resolveAuditFolder = If(resolveAuditFolder, Function() Nothing)
        End Sub

        Public Function RecordDecision(report As ModernPosPostingComparisonReport,
                                       reviewerName As String,
                                       decision As String,
                                       notes As String) As ModernPosOperationResult Implements IModernPosPostingApprovalService.RecordDecision
            ' The decision is trimmed and upper-cased first, so " pass " is stored, rendered and
            ' used in the file name as "PASS".
            Dim normalizedDecision As String = NormalizeDecision(decision)
            Dim normalizedReviewer As String = If(reviewerName, "").Trim()
            ' Validation runs before any folder or file work, so a rejected decision leaves
            ' nothing on disk.
            Dim error1 As String = Validate(report, normalizedReviewer, normalizedDecision)
            If Not String.IsNullOrWhiteSpace(error1) Then Return ModernPosOperationResult.Fail(error1, True)

            ' Each missing report list is counted as zero rather than failing.
            Dim audit As New ModernPosPostingApprovalDecision With {
                .ReportId = SafeReportId(report),
                .ReportPath = If(report.ExportPath, ""),
                .Decision = normalizedDecision,
                .ReviewerName = normalizedReviewer,
                .Notes = If(notes, "").Trim(),
                .ComparisonPassed = report.Passed,
                .BlockerCount = If(report.Blockers Is Nothing, 0, report.Blockers.Count),
                .WarningCount = If(report.Warnings Is Nothing, 0, report.Warnings.Count),
                .RowCount = If(report.Rows Is Nothing, 0, report.Rows.Count)
            }

            Try
                Dim folder As String = resolveAuditFolder.Invoke()
                If String.IsNullOrWhiteSpace(folder) Then
                    folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs", "modern-pos-uat")
                End If
                If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
                ' The CreatedAt stamp, down to milliseconds, keeps repeated decisions on the same
                ' report apart in the file name.
                audit.AuditPath = Path.Combine(
                    folder,
                    "posting-approval-" & SafeFileName(audit.ReportId) & "-" & audit.Decision &
                    "-" & audit.CreatedAt.ToString("yyyyMMdd-HHmmss-fff") & ".txt")
                File.WriteAllText(audit.AuditPath, RenderAudit(audit, report), Encoding.UTF8)
            Catch ex As Exception
                ' Any exception from the resolver, folder creation or the write is turned into a
                ' failed result, and the decision object is not returned.
                Return ModernPosOperationResult.Fail("Posting UAT approval audit write failed: " & ex.Message, True)
            End Try

            ' On success the result carries the decision object, but the message gives only the
            ' file name, not the full path.
            Return ModernPosOperationResult.Ok("Posting UAT " & audit.Decision & " recorded (no write): " & Path.GetFileName(audit.AuditPath), audit, True)
        End Function

        ''' <summary>
        ''' Returns an empty string when valid, otherwise the message of the first failing rule.
        ''' BLOCK needs only a report and a reviewer. PASS also needs report.Passed and
        ''' ExportSucceeded, so a report with blockers or a failed export can only be blocked.
        ''' </summary>
        Private Shared Function Validate(report As ModernPosPostingComparisonReport,
                                         reviewerName As String,
                                         decision As String) As String
            If report Is Nothing Then Return "Comparison report is required before recording UAT approval."
            If String.IsNullOrWhiteSpace(reviewerName) Then Return "Reviewer name is required before recording UAT approval."
            ' TextEquals ignores case and surrounding whitespace, although the decision already
            ' arrives normalized.
            If Not TextEquals(decision, "PASS") AndAlso Not TextEquals(decision, "BLOCK") Then
                Return "UAT decision must be PASS or BLOCK."
            End If
            If TextEquals(decision, "PASS") AndAlso Not report.Passed Then
                Return "PASS cannot be recorded while comparison report has blockers."
            End If
            If TextEquals(decision, "PASS") AndAlso Not report.ExportSucceeded Then
                Return "PASS cannot be recorded until the comparison report export succeeds."
            End If
            Return ""
        End Function

        ''' <summary>
        ''' The header counts come from the audit object, while the blocker and warning sections
        ''' list the report's messages as they stand now.
        ''' </summary>
        Private Shared Function RenderAudit(audit As ModernPosPostingApprovalDecision,
                                            report As ModernPosPostingComparisonReport) As String
            Dim builder As New StringBuilder()
            builder.AppendLine("Modern POS Posting UAT Approval")
            builder.AppendLine("Decision: " & audit.Decision)
            builder.AppendLine("Reviewer: " & audit.ReviewerName)
            builder.AppendLine("Created: " & audit.CreatedAt.ToString("yyyy-MM-dd HH:mm:ss"))
            builder.AppendLine("Report Id: " & audit.ReportId)
            builder.AppendLine("Report Path: " & audit.ReportPath)
            builder.AppendLine("Comparison Passed: " & audit.ComparisonPassed.ToString())
            builder.AppendLine("Rows: " & audit.RowCount.ToString())
            builder.AppendLine("Blockers: " & audit.BlockerCount.ToString())
            builder.AppendLine("Warnings: " & audit.WarningCount.ToString())
            builder.AppendLine("Posting: DISABLED / NO WRITE")
            builder.AppendLine()
            builder.AppendLine("Reviewer Notes:")
            builder.AppendLine(If(String.IsNullOrWhiteSpace(audit.Notes), "(none)", audit.Notes))
            builder.AppendLine()
            builder.AppendLine("Current Blockers:")
            AppendMessages(builder, If(report Is Nothing, Nothing, report.Blockers))
            builder.AppendLine()
            builder.AppendLine("Current Warnings:")
            AppendMessages(builder, If(report Is Nothing, Nothing, report.Warnings))
            Return builder.ToString()
        End Function

        ''' <summary>
        ''' Writes one "- " line per message, or a single "- none" line when the list is null or
        ''' empty.
        ''' </summary>
        Private Shared Sub AppendMessages(builder As StringBuilder, values As List(Of String))
            If values Is Nothing OrElse values.Count = 0 Then
                builder.AppendLine("- none")
                Return
            End If
            For Each value As String In values
                builder.AppendLine("- " & value)
            Next
        End Sub

        ''' <summary>
        ''' A missing or blank id becomes "no-report-id", and that value also ends up in the audit
        ''' file name.
        ''' </summary>
        Private Shared Function SafeReportId(report As ModernPosPostingComparisonReport) As String
            If report IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(report.ReportId) Then Return report.ReportId.Trim()
            Return "no-report-id"
        End Function

        ''' <summary>
        ''' Every character invalid in a file name becomes an underscore, so "R/1" becomes "R_1";
        ''' blank input yields "approval".
        ''' </summary>
        Private Shared Function SafeFileName(value As String) As String
            Dim clean As String = If(value, "").Trim()
            If String.IsNullOrWhiteSpace(clean) Then clean = "approval"
            For Each invalid As Char In Path.GetInvalidFileNameChars()
                clean = clean.Replace(invalid, "_"c)
            Next
            Return clean
        End Function

        Private Shared Function NormalizeDecision(decision As String) As String
            ' Blank input maps to "", which Validate then rejects as neither PASS nor BLOCK.
            If String.IsNullOrWhiteSpace(decision) Then Return ""
            Return decision.Trim().ToUpperInvariant()
        End Function

        Private Shared Function TextEquals(left As String, right As String) As Boolean
            ' A null on either side compares as an empty string.
            Return String.Equals(If(left, "").Trim(), If(right, "").Trim(), StringComparison.OrdinalIgnoreCase)
        End Function
    End Class
End Namespace
