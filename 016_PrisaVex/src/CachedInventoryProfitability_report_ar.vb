' Exposes InventoryProfitability_report_ar to a report cache through ICachedReport. Fixed getters
' turn caching on with the shared default timeout, and CreateReport builds a new document whenever
' the cache asks for one.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedInventoryProfitability_report_ar
    Inherits Component
    Implements ICachedReport
    ''' <summary>
    ''' This is always True. Assigning to it throws NotSupportedException, so a caller cannot turn
    ''' caching off.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            Throw New NotSupportedException("Setting this property is not supported")
        End Set
    End Property
    ''' <summary>
    ''' This is always False. Unlike the other setters, assigning to it is ignored without any
    ''' error.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            Return
        End Set
    End Property
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
            Throw New NotSupportedException("Setting this property is not supported")
        End Set
    End Property
    ''' <summary>
    ''' Each call builds a fresh report and copies this component's Site to it, so the report joins
    ''' the same container.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim rpt As New InventoryProfitability_report_ar()
        rpt.Site = Me.Site
        Return rpt
    End Function

    ''' <summary>
    ''' The request is never read and Nothing is returned, so the key gets no request-specific part.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String = Nothing

        Return key
    End Function
End Class
