' Six wrapper components let the Crystal report source framework cache six report classes: item
' master, non-zero stock, serial item history and stock statement, some with _ar and _en pairs.
' Each wrapper answers the ICachedReport questions with fixed values and builds a fresh report
' when asked. The classes share no state with one another. Their only common input is
' CachedReportConstants.DEFAULT_TIMEOUT. A caller reads IsCacheable, ShareDBLogonInfo and
' CacheTimeOut, calls CreateReport for a new ReportDocument, and calls GetCustomizedCacheKey,
' which every class here answers with Nothing.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Runtime.Serialization
Imports System.Windows.Forms


'The following class provides the ICachedReport definition

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_item_master_ar
Inherits System.ComponentModel.Component
Implements CrystalDecisions.ReportSource.ICachedReport
''' <summary>
''' Nothing needs setting up, because every member either returns a constant or builds its object on
''' demand.
''' </summary>
Public Sub New()
End Sub
''' <summary>
''' The setter discards the assigned value, so this reads True whatever a caller stores; only a
''' subclass overriding the property can change the answer.
''' </summary>
Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
Get
Return True
End Get
Set(value As Boolean)
End Set
End Property
''' <summary>
''' Like IsCacheable, this ignores assignment and always reports False unless overridden.
''' </summary>
Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
Get
Return False
End Get
Set(value As Boolean)
End Set
End Property
''' <summary>
''' The constant is read on every call, so changing DEFAULT_TIMEOUT changes the timeout of all six
''' wrappers together.
''' </summary>
Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
Get
Return CachedReportConstants.DEFAULT_TIMEOUT
End Get
Set(value As TimeSpan)
End Set
End Property
''' <summary>
''' Each call builds a new report object; nothing is kept in this component, so two calls never
''' return the same instance.
''' </summary>
Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
Dim rpt As rpt_item_master_ar
rpt = New rpt_item_master_ar()
' Copying Site gives the report the same container and services as this component; if this
' component is unsited, Site is Nothing and the report is unsited too.
rpt.Site = Me.Site
Return rpt
End Function
''' <summary>
''' Returning Nothing means no request-specific key is supplied from here, so the RequestContext is
''' never inspected.
''' </summary>
Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
Dim key As String = Nothing
Return key
End Function
End Class

''' <summary>
''' This class matches Cachedrpt_item_master_ar member for member; only the report type built in
''' CreateReport differs.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_item_master_en
Inherits System.ComponentModel.Component
Implements CrystalDecisions.ReportSource.ICachedReport
Public Sub New()
End Sub
Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
Get
Return True
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
Get
Return False
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
Get
Return CachedReportConstants.DEFAULT_TIMEOUT
End Get
Set(value As TimeSpan)
End Set
End Property
''' <summary>
''' The local is typed as the concrete report, and the value is returned as ReportDocument, which
''' requires rpt_item_master_en to convert to ReportDocument.
''' </summary>
Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
Dim rpt As rpt_item_master_en
rpt = New rpt_item_master_en()
rpt.Site = Me.Site
Return rpt
End Function
Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
Dim key As String = Nothing
Return key
End Function
End Class

''' <summary>
''' Same fixed answers as the item master wrappers, but this one produces the non-zero stock report.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_non_zero_stock_en
Inherits System.ComponentModel.Component
Implements CrystalDecisions.ReportSource.ICachedReport
Public Sub New()
End Sub
Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
Get
Return True
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
Get
Return False
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
Get
Return CachedReportConstants.DEFAULT_TIMEOUT
End Get
Set(value As TimeSpan)
End Set
End Property
''' <summary>
''' A fresh rpt_non_zero_stock_en is created per call, so any parameters or logon set on one
''' returned report do not carry over to the next.
''' </summary>
Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
Dim rpt As rpt_non_zero_stock_en
rpt = New rpt_non_zero_stock_en()
' Site is copied before the report is returned, so the caller receives an already sited report.
rpt.Site = Me.Site
Return rpt
End Function
Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
Dim key As String = Nothing
Return key
End Function
End Class

''' <summary>
''' This one wraps the serial item history report and has no _ar/_en partner among these classes.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_serial_item_history
Inherits System.ComponentModel.Component
Implements CrystalDecisions.ReportSource.ICachedReport
Public Sub New()
End Sub
Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
Get
Return True
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
Get
Return False
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
Get
Return CachedReportConstants.DEFAULT_TIMEOUT
End Get
Set(value As TimeSpan)
End Set
End Property
Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
Dim rpt As rpt_serial_item_history
rpt = New rpt_serial_item_history()
rpt.Site = Me.Site
Return rpt
End Function
''' <summary>
''' The request is ignored here as in the other wrappers, so the key does not vary with the request.
''' </summary>
Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
Dim key As String = Nothing
Return key
End Function
End Class

''' <summary>
''' The Arabic-suffixed stock statement wrapper pairs with Cachedrpt_stock_statement_en below; keep
''' the two in step when changing either.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_stock_statement_ar
Inherits System.ComponentModel.Component
Implements CrystalDecisions.ReportSource.ICachedReport
Public Sub New()
End Sub
Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
Get
Return True
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
Get
Return False
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
Get
Return CachedReportConstants.DEFAULT_TIMEOUT
End Get
Set(value As TimeSpan)
End Set
End Property
''' <summary>
''' Only the created type ties this wrapper to its report; changing rpt_stock_statement_ar here is
''' enough to point it at another report class.
''' </summary>
Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
Dim rpt As rpt_stock_statement_ar
rpt = New rpt_stock_statement_ar()
rpt.Site = Me.Site
Return rpt
End Function
Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
Dim key As String = Nothing
Return key
End Function
End Class

''' <summary>
''' This is the last of the six wrappers, identical to the _ar one except for the report it builds.
''' </summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_stock_statement_en
Inherits System.ComponentModel.Component
Implements CrystalDecisions.ReportSource.ICachedReport
Public Sub New()
End Sub
Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
Get
Return True
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
Get
Return False
End Get
Set(value As Boolean)
End Set
End Property
Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
Get
Return CachedReportConstants.DEFAULT_TIMEOUT
End Get
Set(value As TimeSpan)
End Set
End Property
''' <summary>
''' The declared type must match the report class name exactly, because construction is direct and
''' nothing is looked up by name.
''' </summary>
Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
Dim rpt As rpt_stock_statement_en
rpt = New rpt_stock_statement_en()
rpt.Site = Me.Site
Return rpt
End Function
''' <summary>
''' The key is Nothing, the same answer as every other wrapper.
''' </summary>
Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
Dim key As String = Nothing
Return key
End Function
End Class
