Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports System

'''<summary>
'''This is an auto-generated class by CrystalDecisions.VSDesigner.
'''It provides functionality to cache the report for later reuse
'''</summary>
<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class Cachedrpt_transfere_document_summary_en
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    '''<summary>
    '''Boolean flag to indicate whether the ReportDocument created by this class is cached or not.
    '''</summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' The getter always returns True and the empty setter ignores assignments, so the
            ' report is always cacheable.
            Return true
        End Get
        Set
        End Set
    End Property

    '''<summary>
    '''This property indicates if the cached copy can be shared across users.
    '''Return not shareable by default. 
    '''Change the return value to True if the cached copy can be shared across users.
    '''</summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' This is always False and assignments are ignored, so cached copies never share
            ' database logons between users. To allow sharing, change this line or override
            ' the property.
            Return false
        End Get
        Set
        End Set
    End Property

    '''<summary>
    '''Using the cachedReport attribute to specify the CacheDuration of the cached report.
    '''Change the value of the duration here (days:hours:minutes:seconds) or remove this property and the cachedReport class attribute to use the default value specified in the configuration file. 
    '''</summary>
    Public Overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' All these report wrappers return the same CachedReportConstants value, so
            ' editing it changes every one. Return another TimeSpan here to change only this
            ' report.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property

    '''<summary>
    '''This method will be used by the caching engine to create the report document.
    '''User can create the report document and load it or directly return the reportdocument.
    '''Example: myReport = new ReportDocument;
    '''myReport.Load("<..rpt file..>")
    '''return myReport
    '''</summary>
    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim reportObj As New rpt_transfere_document_summary_en
        ' Passes this component's Site to the new report; an unsited component passes Nothing.
        CType(reportObj,ReportDocument).Site = Me.Site
        Return reportObj
    End Function

    '''<summary>
    '''This method will be used by the caching engine. 
    '''User need not implement this function
    '''</summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Nothing means no custom cache key is supplied, and the request argument is never
        ' read.
        Return Nothing
    End Function

End Class
