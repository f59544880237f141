' Acts as the cache factory for the rpt_concert_invoice_en report. The getters fix its settings:
' cacheable, no shared database logon info, and the common default timeout. Values assigned to
' these properties are dropped. Each CreateReport call returns a new report, and
' GetCustomizedCacheKey gives Nothing for any request.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel


<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
 Public Class Cachedrpt_concert_invoice_en _
  : Inherits Component _
  : Implements ICachedReport

  Public Overridable Property IsCacheable() As Boolean _
   Implements ICachedReport.IsCacheable
    Get
      Return True
    End Get
    Set(ByVal Value As Boolean)

    End Set
  End Property

  Public Overridable Property ShareDBLogonInfo() As Boolean _
   Implements ICachedReport.ShareDBLogonInfo
    Get
      Return False
    End Get
    Set(ByVal Value As Boolean)

    End Set
  End Property

  Public Overridable Property CacheTimeOut() As TimeSpan _
  Implements ICachedReport.CacheTimeOut
    Get
      Return CachedReportConstants.DEFAULT_TIMEOUT
    End Get
    Set(ByVal Value As TimeSpan)

    End Set
  End Property

  Public Overridable Function CreateReport() As ReportDocument _
   Implements ICachedReport.CreateReport
    Dim rpt As rpt_concert_invoice_en = New rpt_concert_invoice_en
    ' Passing on the factory's Site puts the report in the same container as the component that
    ' made it.
    rpt.Site = Site
    Return rpt
  End Function

  Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String _
   Implements ICachedReport.GetCustomizedCacheKey
    ' The request is not used, so every call returns Nothing as the key.
    Dim key As String = Nothing

    Return key
  End Function

End Class
