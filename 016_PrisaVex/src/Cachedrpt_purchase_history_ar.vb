' Supplies caching policy and report creation for rpt_purchase_history_ar through ICachedReport: a
' report cache reads the three properties and calls CreateReport when it needs a document. Each
' getter returns a fixed value and each setter discards its input, so assigning a property never
' changes the policy.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

'''<summary>
'''Cachedrpt_purchase_history_ar CachedReport_purchase_history_ar class. Created by Crystal Decisions.
'''</summary>
<ToolboxBitmap(GetType(ExportOptions),"report.bmp")>  _
Public Class Cachedrpt_purchase_history_ar
    Inherits Component
    Implements ICachedReport
    
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim report As rpt_purchase_history_ar = New rpt_purchase_history_ar
        ' The new report takes this component's Site, so it is sited in the same container as the
        ' wrapper.
        report.Site = Me.Site
        Return report
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' The request is never read; every call returns Nothing, so the key does not vary per
        ' request.
        Dim key As String = Nothing
        Return key
    End Function
End Class
