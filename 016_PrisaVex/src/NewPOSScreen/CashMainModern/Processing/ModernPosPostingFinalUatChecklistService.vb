' Builds the final UAT checklist that gates explicit posting-approval review; it never enables
' posting itself. BuildChecklist first runs the injected enablement checklist service on the same
' report and approval, and copies its blockers and warnings in with an "Enablement: " prefix. It
' then checks the caller's final UAT evidence fields and evidence file, and finally re-checks the
' no-write flags. Every item goes through AddItem, which removes duplicate blocker and warning
' text, ignoring case, through AddUnique. The checklist is ready only when Blockers ends empty,
' and the nested enablement checklist is kept on it for display.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosPostingFinalUatChecklistService
        Implements IModernPosPostingFinalUatChecklistService

        ''' <summary>
        ''' Used on every BuildChecklist call; both constructors make sure it is never Nothing.
        ''' </summary>
        Private ReadOnly enablementChecklistService As IModernPosPostingEnablementChecklistService

        Public Sub New()
            Me.New(New ModernPosPostingEnablementChecklistService())
        End Sub

        Public Sub New(enablementChecklistService As IModernPosPostingEnablementChecklistService)
            ' A Nothing argument falls back to the default service, so a null injection behaves
            ' like the parameterless constructor.
            Me.enablementChecklistService = If(enablementChecklistService, New ModernPosPostingEnablementChecklistService())
        End Sub

        ''' <summary>
        ''' Evidence is optional. Leaving it out does not throw; it records a failed "Final UAT
        ''' evidence exists" blocker, so the checklist can only pass when evidence is supplied.
        ''' </summary>
        Public Function BuildChecklist(report As ModernPosPostingComparisonReport,
                                       approval As ModernPosPostingApprovalDecision,
                                       Optional evidence As ModernPosPostingFinalUatEvidence = Nothing) As ModernPosOperationResult _
                                                                         Implements IModernPosPostingFinalUatChecklistService.BuildChecklist

            Dim checklist As New ModernPosPostingFinalUatChecklist() With {
                .ReportId = If(report Is Nothing, "", If(report.ReportId, "")),
                .ReportPath = If(report Is Nothing, "", If(report.ExportPath, "")),
                .ApprovalAuditPath = If(approval Is Nothing, "", If(approval.AuditPath, "")),
                .EvidencePath = If(evidence Is Nothing, "", If(evidence.EvidencePath, "")),
                .Evidence = evidence,
                .PostingEnabled = False
            }

            ' The enablement gate runs first. When it fails, its own blocker ("The prior no-write
            ' enablement checklist must pass first.") heads the list, and the summary shows it
            ' plus up to two prefixed enablement blockers.
            AddEnablementGate(checklist, report, approval)
            AddEvidenceGate(checklist, evidence)
            AddNoWriteGate(checklist, report)

            ' Warnings, including copied enablement warnings, do not affect readiness.
            checklist.ReadyForExplicitPostingApproval = checklist.Blockers.Count = 0

            Dim message As String
            If checklist.ReadyForExplicitPostingApproval Then
                message = "Final posting UAT checklist passed for explicit approval review only. Posting remains disabled."
            Else
                Dim firstBlocker As String = String.Join("; ", checklist.Blockers.Take(3).ToArray())
                If String.IsNullOrWhiteSpace(firstBlocker) Then firstBlocker = "review final UAT blockers"
                message = "Final posting UAT checklist blocked: " & firstBlocker & ". Posting remains disabled."
            End If

            Return New ModernPosOperationResult With {
                .Success = checklist.ReadyForExplicitPostingApproval,
                .Message = message,
                .Data = checklist,
                .RequiresFocusBarcode = True
            }
        End Function

        Private Sub AddEnablementGate(checklist As ModernPosPostingFinalUatChecklist,
                                      report As ModernPosPostingComparisonReport,
                                      approval As ModernPosPostingApprovalDecision)
            ' The enablement checklist is rebuilt from scratch on each call, including its file
            ' reads, rather than taken from an earlier result.
            Dim enablementResult = enablementChecklistService.BuildChecklist(report, approval)
            ' A Nothing result, or Data of another type, leaves EnablementChecklist Nothing. The
            ' pass item then fails and nothing is copied.
            Dim enablementChecklist = TryCast(If(enablementResult Is Nothing, Nothing, enablementResult.Data), ModernPosPostingEnablementChecklist)
            checklist.EnablementChecklist = enablementChecklist

            ' All four conditions must hold, so a result reporting Success whose checklist cannot
            ' be considered still fails this item.
            AddItem(checklist, "Enablement checklist passed", True,
                    enablementResult IsNot Nothing AndAlso enablementResult.Success AndAlso enablementChecklist IsNot Nothing AndAlso enablementChecklist.CanConsiderFutureEnablement,
                    "The prior no-write enablement checklist must pass first.")

            If enablementChecklist Is Nothing Then Return

            ' The prefix keeps copied messages apart from this checklist's own. For example, a
            ' missing readiness object yields both "Enablement: Readiness posting flag must remain
            ' disabled." and "Readiness posting flag must still be disabled.".
            For Each blocker As String In enablementChecklist.Blockers
                AddUnique(checklist.Blockers, "Enablement: " & blocker)
            Next

            For Each warning As String In enablementChecklist.Warnings
                AddUnique(checklist.Warnings, "Enablement: " & warning)
            Next
        End Sub

        ''' <summary>
        ''' When evidence is Nothing only its existence is checked. Otherwise each validation flag
        ''' is checked on its own, so every unset flag adds its own blocker.
        ''' </summary>
        Private Shared Sub AddEvidenceGate(checklist As ModernPosPostingFinalUatChecklist,
                                           evidence As ModernPosPostingFinalUatEvidence)
            AddItem(checklist, "Final UAT evidence exists", True, evidence IsNot Nothing, "Final posting UAT evidence is required before explicit approval review.")
            If evidence Is Nothing Then Return

            AddItem(checklist, "Final UAT reviewer captured", True, Not String.IsNullOrWhiteSpace(evidence.ReviewerName), "Final UAT reviewer name is required.")
            ' Existence is checked at build time; AddEvidenceReadableItem adds the readability
            ' item only when this check would pass.
            AddItem(checklist, "Final UAT evidence file exists", True, Not String.IsNullOrWhiteSpace(evidence.EvidencePath) AndAlso IO.File.Exists(evidence.EvidencePath), "Final UAT evidence file must exist on disk.")
            AddEvidenceReadableItem(checklist, evidence)
            AddItem(checklist, "Fiscal period validated", True, evidence.FiscalPeriodValidated, "Fiscal period/open-date validation evidence is required.")
            AddItem(checklist, "Cashier permission validated", True, evidence.CashierPermissionValidated, "Cashier posting permission and least-privilege evidence is required.")
            AddItem(checklist, "Receipt printing validated", True, evidence.ReceiptPrintingValidated, "Receipt print output validation evidence is required.")
            AddItem(checklist, "ZATCA readiness validated", True, evidence.ZatcaValidated, "ZATCA success/warning/error handling evidence is required.")
            AddItem(checklist, "Payment variants validated", True, evidence.PaymentVariantsValidated, "Exact cash, overpayment, underpayment, and supported payment variant evidence is required.")
            AddItem(checklist, "Return void hold flows validated", True, evidence.ReturnVoidHoldValidated, "Return, void, hold/unhold, and reprint flow evidence is required.")
            AddItem(checklist, "Posted output parity validated", True, evidence.PostedOutputParityValidated, "Modern POS posted output must match approved legacy/shared posting output.")
            AddItem(checklist, "Rollback plan validated", True, evidence.RollbackPlanValidated, "A rollback/disable plan must be documented before posting approval review.")
        End Sub

        Private Shared Sub AddEvidenceReadableItem(checklist As ModernPosPostingFinalUatChecklist,
                                                   evidence As ModernPosPostingFinalUatEvidence)
            ' This guard uses the same test as the file-exists item, so a missing file yields one
            ' blocker, not two.
            If evidence Is Nothing OrElse String.IsNullOrWhiteSpace(evidence.EvidencePath) OrElse Not IO.File.Exists(evidence.EvidencePath) Then Return

            Try
                Dim evidenceText As String = IO.File.ReadAllText(evidence.EvidencePath)
                ' A file holding only whitespace fails as not readable and non-empty.
                AddItem(checklist, "Final UAT evidence file readable", True, Not String.IsNullOrWhiteSpace(evidenceText), "Final UAT evidence file must be readable and non-empty.")
            Catch ex As Exception
                ' Any read exception becomes a failed item carrying the exception message instead
                ' of stopping the checklist.
                AddItem(checklist, "Final UAT evidence file readable", True, False, "Final UAT evidence file could not be read: " & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Repeats the readiness and payment-draft checks apart from the enablement gate, so these
        ''' flags are checked even when another enablement service is injected.
        ''' </summary>
        Private Shared Sub AddNoWriteGate(checklist As ModernPosPostingFinalUatChecklist,
                                          report As ModernPosPostingComparisonReport)
            Dim readiness = If(report Is Nothing, Nothing, report.Readiness)
            AddItem(checklist, "Readiness no-write still locked", True, readiness IsNot Nothing AndAlso Not readiness.PostingEnabled, "Readiness posting flag must still be disabled.")
            Dim draft = If(readiness Is Nothing, Nothing, readiness.PaymentDraft)
            AddItem(checklist, "Payment draft no-write still locked", True, draft IsNot Nothing AndAlso Not draft.PostingEnabled, "Payment draft posting flag must still be disabled.")
            ' PostingEnabled is set False when the checklist is created and nothing in this class
            ' changes it, so this item passes in the shown code.
            AddItem(checklist, "Final checklist does not enable posting", True, Not checklist.PostingEnabled, "Final checklist must never enable posting directly.")
        End Sub

        ''' <summary>
        ''' Items reuse the enablement checklist item type. Unlike the enablement service's
        ''' recorder, failed messages go through AddUnique, so identical text, ignoring case, is
        ''' listed once.
        ''' </summary>
        Private Shared Sub AddItem(checklist As ModernPosPostingFinalUatChecklist,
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
                    AddUnique(checklist.Blockers, If(message, "Required final UAT checklist item failed."))
                Else
                    AddUnique(checklist.Warnings, If(message, "Optional final UAT checklist item failed."))
                End If
            End If
        End Sub

        Private Shared Sub AddUnique(values As List(Of String), message As String)
            Dim itemMessage As String = message
            ' Nothing lists and blank messages are ignored.
            If values Is Nothing OrElse String.IsNullOrWhiteSpace(itemMessage) Then Return
            ' The comparison ignores case but not surrounding whitespace, so "Abc" and "abc " are
            ' both kept.
            If Not values.Any(Function(item) String.Equals(If(item, ""), itemMessage, StringComparison.OrdinalIgnoreCase)) Then values.Add(itemMessage)
        End Sub

    End Class

End Namespace
