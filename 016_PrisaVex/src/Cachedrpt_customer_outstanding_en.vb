' Wraps one Crystal report type as a designer component that report-source code can ask for new
' report instances and caching settings. Each CreateReport call constructs a new
' rpt_customer_outstanding_en. The caching properties return fixed values, and their setters
' discard whatever is assigned.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing.ToolboxBitmapAttribute
''' <summary>
''' The icon is looked up as a "report.bmp" resource in the assembly that contains the ExportOptions
''' type.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>
Public Class Cachedrpt_customer_outstanding_en
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport


    ''' <summary>
    ''' Returns Nothing whatever the request holds.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing
        Return key
    End Function

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As New rpt_customer_outstanding_en
        ' Copies this component's site, which is Nothing outside a designer, onto the report
        ' before returning it.
        rpt.Site = Site
        Return rpt
    End Function

    ''' <summary>
    ''' The value is always True and cannot be changed through the setter.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(Value As Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Returns the library's DEFAULT_TIMEOUT; a value that is set is dropped.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(Value As TimeSpan)
        End Set
    End Property

End Class
