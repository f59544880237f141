''' <summary>
''' Wraps rpt_vat_details_en as a cacheable Crystal Reports component. The caching properties return
''' constants, and their setters discard values. CreateReport produces a fresh rpt_vat_details_en
''' sited like this component, and GetCustomizedCacheKey returns Nothing, leaving the key to the
''' caller.
''' </summary>
<Global.System.Drawing.ToolboxBitmapAttribute(GetType(Global.CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class Cachedrpt_vat_details_en
    Inherits Global.System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport
#Region " Component Designer generated code "
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Overridable Property IsCacheable() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' The getter answers true on every read, and an assignment is dropped by the empty
            ' setter.
            Return true
        End Get
        Set
            
        End Set
    End Property
    
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' The value is always false, because the setter stores nothing.
            Return false
        End Get
        Set
            
        End Set
    End Property
    
    Public Overridable Property CacheTimeOut() As Global.System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' The default library timeout applies; a per-report value would have to be returned
            ' here, since the setter keeps nothing.
            Return Global.CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            
        End Set
    End Property
    
    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim TConnection As New rpt_vat_details_en
        ' Passing Site on means the new report shares this component's container rather than
        ' having none.
        TConnection.Site = Me.Site
        Return TConnection
    End Function
    
    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' The key stays Nothing and the request goes unused, so each request gets the same result.
        Dim key As String = Nothing
        
        Return key
    End Function
#End Region
End Class
