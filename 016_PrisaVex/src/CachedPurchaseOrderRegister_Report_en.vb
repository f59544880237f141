' Supplies the English purchase-order register report to a Crystal Reports caching host through
' ICachedReport. CreateReport builds the report, while the properties fix its cache settings. Each
' setter ignores the value assigned to it, so the getters' values always apply.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")>
Public Class CachedPurchaseOrderRegister_Report_en
    Inherits Component
    Implements ICachedReport

    ' Methods
    Public Sub New()
    End Sub

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' Each call builds a new report object and gives it this component's Site, so it sits in
        ' the same container.
        Dim document As New PurchaseOrderRegister_Report_en()
        document.Site = MyBase.Site
        Return document
    End Function

    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' Returns Nothing whatever the request holds, so no request-specific key is supplied.
        Dim key As String = Nothing
        Return key
    End Function


    ' Properties
    Public Overridable Property CacheTimeOut As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' The timeout always comes from the shared DEFAULT_TIMEOUT constant.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(Value As TimeSpan)
        End Set
    End Property

    Public Overridable Property IsCacheable As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(Value As Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            ' False means database logon details are not shared.
            Return False
        End Get
        Set(Value As Boolean)
        End Set
    End Property

End Class
