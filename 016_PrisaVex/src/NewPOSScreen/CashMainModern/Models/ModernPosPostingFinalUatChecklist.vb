' Plain data records for posting readiness: checklist items, an enablement checklist, a set of UAT
' evidence flags, and a final checklist that holds an enablement checklist and evidence alongside
' its own items. None contains logic, so whatever sets the flags and fills the lists does so from
' outside these types.
Imports System
Imports System.Collections.Generic

Namespace NewPOSScreen.CashMainModern.Models
''' <summary>
''' One named check; Required and Passed both start False, so an unset item reads as optional and
''' failed.
''' </summary>
Public Class ModernPosPostingEnablementChecklistItem
    Public Property Name As String = ""
    Public Property Required As Boolean
    Public Property Passed As Boolean
    Public Property Message As String = ""
End Class

Public Class ModernPosPostingEnablementChecklist
    Public Property ReportId As String = ""
    Public Property ReportPath As String = ""
    Public Property ApprovalAuditPath As String = ""
    Public Property CanConsiderFutureEnablement As Boolean
    Public Property PostingEnabled As Boolean
    ''' <summary>
    ''' Each instance gets its own new lists, so Items, Blockers and Warnings are empty, not
    ''' Nothing, until filled.
    ''' </summary>
    Public Property Items As New List(Of ModernPosPostingEnablementChecklistItem)
    Public Property Blockers As New List(Of String)
    Public Property Warnings As New List(Of String)
    Public Property CreatedAt As DateTime = DateTime.Now
End Class

Public Class ModernPosPostingFinalUatEvidence
    Public Property ReportId As String = ""
    Public Property ReportPath As String = ""
    Public Property ApprovalAuditPath As String = ""
    Public Property EvidencePath As String = ""
    Public Property ReviewerName As String = ""
    Public Property Notes As String = ""
    ''' <summary>
    ''' Each validation flag defaults to False, so evidence counts as unconfirmed until a flag is
    ''' set.
    ''' </summary>
    Public Property FiscalPeriodValidated As Boolean
    Public Property CashierPermissionValidated As Boolean
    Public Property ReceiptPrintingValidated As Boolean
    Public Property ZatcaValidated As Boolean
    Public Property PaymentVariantsValidated As Boolean
    Public Property ReturnVoidHoldValidated As Boolean
    Public Property PostedOutputParityValidated As Boolean
    Public Property RollbackPlanValidated As Boolean
    Public Property CreatedAt As DateTime = DateTime.Now
End Class

Public Class ModernPosPostingFinalUatChecklist
    Public Property ReportId As String = ""
    Public Property ReportPath As String = ""
    Public Property ApprovalAuditPath As String = ""
    Public Property EvidencePath As String = ""
    ''' <summary>
    ''' No initializer here, so EnablementChecklist and Evidence stay Nothing until assigned; check
    ''' before dereferencing.
    ''' </summary>
    Public Property EnablementChecklist As ModernPosPostingEnablementChecklist
    Public Property Evidence As ModernPosPostingFinalUatEvidence
    Public Property ReadyForExplicitPostingApproval As Boolean
    Public Property PostingEnabled As Boolean
    Public Property Items As New List(Of ModernPosPostingEnablementChecklistItem)
    Public Property Blockers As New List(Of String)
    Public Property Warnings As New List(Of String)
    ''' <summary>
    ''' DateTime.Now is read at construction, so the stamp is local time, not UTC.
    ''' </summary>
    Public Property CreatedAt As DateTime = DateTime.Now
End Class
End Namespace
