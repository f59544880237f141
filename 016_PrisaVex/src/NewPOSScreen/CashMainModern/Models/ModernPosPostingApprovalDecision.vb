' Plain data record of one reviewer decision on a posting report; strings start empty rather than
' Nothing, and it holds no logic.
Imports System

Namespace NewPOSScreen.CashMainModern.Models
Public Class ModernPosPostingApprovalDecision
    Public Property ReportId As String = ""
    Public Property ReportPath As String = ""
    Public Property Decision As String = ""
    Public Property ReviewerName As String = ""
    Public Property Notes As String = ""
    Public Property ComparisonPassed As Boolean
    Public Property BlockerCount As Integer
    Public Property WarningCount As Integer
    Public Property RowCount As Integer
    Public Property AuditPath As String = ""
    ''' <summary>
    ''' Stamped with local time when the object is constructed.
    ''' </summary>
    Public Property CreatedAt As DateTime = DateTime.Now
End Class
End Namespace
