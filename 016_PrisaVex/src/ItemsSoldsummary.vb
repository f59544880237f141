' Wraps the English items-sold summary report so callers can load it and reach its sections and
' parameters as typed properties, and provides a cacheable factory for it. ItemsSoldsummary_en
' ties the class to its embedded .rpt through fixed resource names, and every section and
' parameter accessor reads the loaded definition by position. CachedItemsSoldsummary_en builds a
' fresh ItemsSoldsummary_en on each CreateReport call and reports fixed caching settings. Both
' accessor sets rely on the .rpt keeping its section and parameter order; if that order changes,
' the properties return the wrong objects or fail with an index error.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel

''' <summary>
''' Typed report whose layout comes entirely from the embedded .rpt. It adds no data logic of its
''' own, only fixed names and positional accessors over ReportDefinition and DataDefinition.
''' </summary>
Public Class ItemsSoldsummary_en
    Inherits ReportClass
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Always returns the same file name, and assignments are discarded, so the resource cannot be
    ''' redirected at run time through this property.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "ItemsSoldsummary_en.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' The base ReportClass locates the embedded report by this namespace-qualified name, so it
    ''' must match the assembly's manifest resource name exactly. Renaming the .rpt or its namespace
    ''' without updating this string breaks loading.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "PrisaVex.ItemsSoldsummary_en.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Browsable(false) and Hidden keep these accessors out of the property grid and out of
    ''' designer-serialized code. Each one indexes Sections by position, not by section name.
    ''' </summary>
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property
    
    ''' <summary>
    ''' The number in a section name is not its position: GroupHeaderSection6 is Sections(3), the
    ''' fourth section, placed after GroupHeaderSection1 at index 2.
    ''' </summary>
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupHeaderSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(5)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property GroupFooterSection4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(6)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(7)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property PageFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return Me.ReportDefinition.Sections(8)
        End Get
    End Property
    
    ''' <summary>
    ''' Parameter accessors depend on the .rpt's parameter order: DateFrom is index 0, DateTo 1,
    ''' lang 2, curr 3 and qty_format 4.
    ''' </summary>
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_DateFrom() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(0)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_DateTo() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(1)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_lang() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(2)
        End Get
    End Property
    
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_curr() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(3)
        End Get
    End Property
    
    ''' <summary>
    ''' This report has no customer-group parameter, so qty_format sits at index 4 here, not at 5 as
    ''' in the customer reports.
    ''' </summary>
    <Browsable(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Parameter_qty_format() As CrystalDecisions.Shared.IParameterField
        Get
            Return Me.DataDefinition.ParameterFields(4)
        End Get
    End Property
End Class

''' <summary>
''' Component wrapper that implements ICachedReport for ItemsSoldsummary_en. It holds no state of
''' its own, and its setters ignore their values.
''' </summary>
<System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class CachedItemsSoldsummary_en
    Inherits Component
    Implements ICachedReport
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <BrowsableAttribute(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    <BrowsableAttribute(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' The timeout is read from the shared constant each time rather than stored, so this report's
    ''' cache lifetime follows that constant.
    ''' </summary>
    <BrowsableAttribute(false)>  _
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)>  _
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do nothing
        End Set
    End Property
    
    ''' <summary>
    ''' Builds a new report object on every call and copies this component's Site onto it. That lets
    ''' the report share the same container or design host as the component that created it.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        Dim Report AS ItemsSoldsummary_en
        Report = New ItemsSoldsummary_en()
        Report.Site = Me.Site
        Return Report
    End Function
    
    ''' <summary>
    ''' Always returns Nothing, so no report-specific cache key is supplied and requests are not
    ''' told apart by any value from the RequestContext here.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String
        key = nothing
        Return key
    End Function
End Class
