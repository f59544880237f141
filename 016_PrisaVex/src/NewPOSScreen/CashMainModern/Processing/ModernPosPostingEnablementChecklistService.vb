' Builds a checklist of checks that must pass before posting enablement could be considered. It
' reads a comparison report and an approval decision, and it always leaves PostingEnabled False.
' BuildChecklist creates the checklist, then four helpers add items in a fixed order: report
' fields, approval fields checked against the report, the text of the approval audit file, and the
' no-write flags on readiness and payment draft. Every helper records through AddItem, which
' appends the item and adds a failed required item's message to Blockers. The result succeeds only
' when Blockers ends empty.
Imports System.IO
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosPostingEnablementChecklistService
        Implements IModernPosPostingEnablementChecklistService

        ''' <summary>
        ''' A Nothing report or approval does not throw; each missing object becomes a failed item.
        ''' Example: with both Nothing the helpers add four blockers (report missing, approval
        ''' missing, readiness flag, payment draft flag) and skip the audit checks. The message then
        ''' lists the first three of them.
        ''' </summary>
        Public Function BuildChecklist(report As ModernPosPostingComparisonReport,
                                       approval As ModernPosPostingApprovalDecision) As ModernPosOperationResult Implements IModernPosPostingEnablementChecklistService.BuildChecklist

            ' Header fields fall back to empty strings, so the checklist never holds Nothing for
            ' ids or paths, whichever input is missing.
            Dim checklist As New ModernPosPostingEnablementChecklist() With {
                .ReportId = If(report Is Nothing, "", If(report.ReportId, "")),
                .ReportPath = If(report Is Nothing, "", If(report.ExportPath, "")),
                .ApprovalAuditPath = If(approval Is Nothing, "", If(approval.AuditPath, "")),
                .PostingEnabled = False
            }

            ' The helpers do not read each other's results, so call order only sets the order of
            ' Blockers. That order decides which three blockers appear in the summary message.
            AddReportChecks(checklist, report)
            AddApprovalChecks(checklist, report, approval)
            AddAuditChecks(checklist, report, approval)
            AddNoWriteChecks(checklist, report)

            ' Warnings do not count here. Every item in this class is added as required, so any
            ' failed check becomes a blocker.
            checklist.CanConsiderFutureEnablement = checklist.Blockers.Count = 0

            Dim message As String
            If checklist.CanConsiderFutureEnablement Then
                message = "Posting enablement checklist passed for future consideration only. Posting remains disabled."
            Else
                ' Only the first three blockers are joined with "; ". For example, five blockers
                ' give a message naming blockers one to three, and the full list stays on the
                ' checklist returned as Data.
                Dim firstBlocker As String = String.Join("; ", checklist.Blockers.Take(3).ToArray())
                If String.IsNullOrWhiteSpace(firstBlocker) Then firstBlocker = "review checklist blockers"
                message = "Posting enablement checklist blocked: " & firstBlocker & ". Posting remains disabled."
            End If

            ' Success mirrors CanConsiderFutureEnablement. A failed checklist is still returned as
            ' Data, so callers can show each item.
            Return New ModernPosOperationResult With {
                .Success = checklist.CanConsiderFutureEnablement,
                .Message = message,
                .Data = checklist,
                .RequiresFocusBarcode = True
            }
        End Function

        ''' <summary>
        ''' When the report is Nothing only the existence item is recorded, so a missing report
        ''' yields one blocker rather than six.
        ''' </summary>
        Private Shared Sub AddReportChecks(checklist As ModernPosPostingEnablementChecklist,
                                           report As ModernPosPostingComparisonReport)
            AddItem(checklist, "Comparison report exists", True, report IsNot Nothing, "A comparison report is required.")
            If report Is Nothing Then Return

            AddItem(checklist, "Comparison report passed", True, report.Passed, "Comparison report must pass before future posting enablement can be considered.")
            AddItem(checklist, "Comparison export succeeded", True, report.ExportSucceeded, "Comparison export must complete successfully.")
            ' The export path must be non-blank and point to a file that exists when the check
            ' runs. A file removed after export fails here.
            AddItem(checklist, "Comparison export file exists", True, Not String.IsNullOrWhiteSpace(report.ExportPath) AndAlso File.Exists(report.ExportPath), "Comparison export file must exist on disk.")
            ' A Nothing Blockers or Rows collection fails the same way as a non-empty blocker list
            ' or an empty row list.
            AddItem(checklist, "Comparison blockers clear", True, report.Blockers IsNot Nothing AndAlso report.Blockers.Count = 0, "Comparison blockers must be empty.")
            AddItem(checklist, "Comparison rows available", True, report.Rows IsNot Nothing AndAlso report.Rows.Count > 0, "Comparison report must contain evidence rows.")
        End Sub

        ''' <summary>
        ''' Runs even when report is Nothing; the two report-matching items then fail because they
        ''' require a report.
        ''' </summary>
        Private Shared Sub AddApprovalChecks(checklist As ModernPosPostingEnablementChecklist,
                                             report As ModernPosPostingComparisonReport,
                                             approval As ModernPosPostingApprovalDecision)
            AddItem(checklist, "Approval decision exists", True, approval IsNot Nothing, "A recorded approval decision is required.")
            If approval Is Nothing Then Return

            ' Decision is compared trimmed and case-insensitively, so " pass " counts as PASS.
            AddItem(checklist, "Approval decision is PASS", True, TextEquals(approval.Decision, "PASS"), "Only a PASS decision can move to future enablement consideration.")
            AddItem(checklist, "Approval reviewer captured", True, Not String.IsNullOrWhiteSpace(approval.ReviewerName), "Reviewer name is required.")
            AddItem(checklist, "Approval report id matches", True, report IsNot Nothing AndAlso TextEquals(approval.ReportId, report.ReportId), "Approval report id must match the comparison report.")
            ' Paths are compared after normalization, so a relative path or a trailing separator
            ' can still match the same export file.
            AddItem(checklist, "Approval report path matches", True, report IsNot Nothing AndAlso PathEquals(approval.ReportPath, report.ExportPath), "Approval report path must match the comparison export path.")
            AddItem(checklist, "Approval comparison passed", True, approval.ComparisonPassed, "Approval must record a passed comparison.")
            AddItem(checklist, "Approval blocker count is zero", True, approval.BlockerCount = 0, "Approval must record zero blockers.")
            ' When this item fails, AddAuditChecks skips its text checks without adding items, so
            ' a missing audit file yields this single blocker.
            AddItem(checklist, "Approval audit file exists", True, Not String.IsNullOrWhiteSpace(approval.AuditPath) AndAlso File.Exists(approval.AuditPath), "Approval audit file must exist on disk.")
        End Sub

        ''' <summary>
        ''' Looks for three marker strings in the audit file's text. The guard uses the same test as
        ''' the "audit file exists" item, so no read is tried for a missing file.
        ''' </summary>
        Private Shared Sub AddAuditChecks(checklist As ModernPosPostingEnablementChecklist,
                                          report As ModernPosPostingComparisonReport,
                                          approval As ModernPosPostingApprovalDecision)
            If approval Is Nothing OrElse String.IsNullOrWhiteSpace(approval.AuditPath) OrElse Not File.Exists(approval.AuditPath) Then Return

            Dim auditText As String = ""
            Try
                auditText = File.ReadAllText(approval.AuditPath)
            Catch ex As Exception
                AddItem(checklist, "Approval audit readable", True, False, "Approval audit file could not be read: " & ex.Message)
                Return
            End Try

            AddItem(checklist, "Approval audit readable", True, True, "Approval audit file is readable.")
            ' Matching is a case-insensitive substring search anywhere in the file, not a
            ' line-by-line parse.
            AddItem(checklist, "Approval audit PASS evidence", True, ContainsText(auditText, "Decision: PASS"), "Audit must contain PASS decision evidence.")
            ' The expected text is built from the report id untrimmed, so the audit must contain
            ' that id character for character, ignoring case.
            AddItem(checklist, "Approval audit report id evidence", True, report IsNot Nothing AndAlso ContainsText(auditText, "Report Id: " & report.ReportId), "Audit must contain the matching report id.")
            AddItem(checklist, "Approval audit no-write evidence", True, ContainsText(auditText, "Posting: DISABLED / NO WRITE"), "Audit must prove posting remained disabled/no-write.")
        End Sub

        ''' <summary>
        ''' Follows report, then Readiness, then PaymentDraft, guarding each step. A missing object
        ''' fails its check, so both flags must be present and False to pass.
        ''' </summary>
        Private Shared Sub AddNoWriteChecks(checklist As ModernPosPostingEnablementChecklist,
                                            report As ModernPosPostingComparisonReport)
            Dim readiness = If(report Is Nothing, Nothing, report.Readiness)
            AddItem(checklist, "Readiness no-write flag", True, readiness IsNot Nothing AndAlso Not readiness.PostingEnabled, "Readiness posting flag must remain disabled.")
            Dim draft = If(readiness Is Nothing, Nothing, readiness.PaymentDraft)
            AddItem(checklist, "Payment draft no-write flag", True, draft IsNot Nothing AndAlso Not draft.PostingEnabled, "Payment draft posting flag must remain disabled.")
        End Sub

        ''' <summary>
        ''' Always appends the item. For a failed item it sends the message to Blockers when
        ''' required, or to Warnings otherwise. Nothing is de-duplicated here, so a message added
        ''' twice appears twice.
        ''' </summary>
        Private Shared Sub AddItem(checklist As ModernPosPostingEnablementChecklist,
                                   name As String,
                                   required As Boolean,
                                   passed As Boolean,
                                   message As String)
            If checklist Is Nothing Then Return

            checklist.Items.Add(New ModernPosPostingEnablementChecklistItem With {
                .Name = If(name, ""),
                .Required = required,
                .Passed = passed,
                .Message = If(message, "")
            })

            If Not passed Then
                If required Then
                    ' The fallback text replaces only a Nothing message; an empty string is added
                    ' as it is.
                    checklist.Blockers.Add(If(message, "Required checklist item failed."))
                Else
                    checklist.Warnings.Add(If(message, "Optional checklist item failed."))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Nothing is treated as empty, and both sides are trimmed before an ordinal,
        ''' case-insensitive comparison.
        ''' </summary>
        Private Shared Function TextEquals(left As String, right As String) As Boolean
            Return String.Equals((If(left, "")).Trim(), (If(right, "")).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' IndexOf finds an empty value at index 0, so this returns True whenever value is Nothing
        ''' or empty.
        ''' </summary>
        Private Shared Function ContainsText(source As String, value As String) As Boolean
            Return (If(source, "")).IndexOf(If(value, ""), StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        Private Shared Function PathEquals(left As String, right As String) As Boolean
            Dim leftPath As String = NormalizePath(left)
            Dim rightPath As String = NormalizePath(right)
            Return String.Equals(leftPath, rightPath, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' Blank input returns "", so two blank paths compare equal in PathEquals.
        ''' </summary>
        Private Shared Function NormalizePath(pathValue As String) As String
            If String.IsNullOrWhiteSpace(pathValue) Then Return ""

            Try
                ' GetFullPath resolves relative paths against the current directory. Trimming
                ' trailing separators then makes "C:\reports\" and "c:\REPORTS" compare equal
                ' under the case-insensitive check.
                Return IO.Path.GetFullPath(pathValue.Trim()).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
            Catch
                ' Paths that GetFullPath rejects fall back to the trimmed raw text, so the
                ' comparison still goes ahead.
                Return pathValue.Trim()
            End Try
        End Function

    End Class

End Namespace
