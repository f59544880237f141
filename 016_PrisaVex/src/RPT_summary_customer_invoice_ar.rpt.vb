''' <summary>
''' Typed wrapper around the embedded RPT_summary_customer_invoice_ar report definition. The
''' ReportClass base locates the .rpt through ResourceName and FullResourceName, and the read-only
''' properties then expose its seven sections and eight parameter fields by fixed zero-based
''' position. The parameters come in pairs, fdate/tdate, fuser/tuser and fbill/tbill, followed by
''' lang and curr. If the .rpt is redesigned so that sections or parameters change order, these
''' accessors silently return the wrong object or fail on an index that no longer exists.
''' CachedRPT_summary_customer_invoice_ar creates instances of this class for the cache.
''' </summary>
Public Class RPT_summary_customer_invoice_ar
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    ''' <summary>
    ''' Does nothing beyond the base constructor; the report definition itself comes from the
    ''' resource named by the properties below.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Short file name of the embedded report. The setter is empty, so the name cannot be
    ''' redirected at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "RPT_summary_customer_invoice_ar.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed True; assignments through the setter are ignored.
    ''' </summary>
    Public Overrides Property NewGenerator() As Boolean
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Must equal the manifest resource name, namespace PrisaVex plus the file name. Renaming the
    ''' file or the namespace without changing this string stops the report from loading.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "PrisaVex.RPT_summary_customer_invoice_ar.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property

  ''' <summary>
  ''' Browsable(False) and Hidden serialization keep these accessors out of the property grid and
  ''' out of designer-generated code. Section1 is index 0, the first section in the definition.
  ''' </summary>
  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(0)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property PageHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      ' Sections is zero-based, so index 1 is the second section.
      Return Me.ReportDefinition.Sections(1)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(2)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property DetailSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      ' Index 3 lies between the group header at 2 and the group footer at 4, so a layout change
      ' that adds a group shifts every accessor after it.
      Return Me.ReportDefinition.Sections(3)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      Return Me.ReportDefinition.Sections(4)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      ' Index 5 is the report footer; only the section at index 6 comes after it.
      Return Me.ReportDefinition.Sections(5)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
    Get
      ' Despite its name, Section5 is the seventh and last section, at index 6. The names do not
      ' follow the positions.
      Return Me.ReportDefinition.Sections(6)
    End Get
  End Property

  ''' <summary>
  ''' Parameter fields are read by index, so 0 through 7 must match the parameter order stored in
  ''' the .rpt. Here fdate is 0 and tdate is 1.
  ''' </summary>
  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Parameter_fdate() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(0)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Parameter_tdate() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(1)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Parameter_fuser() As CrystalDecisions.Shared.IParameterField
    Get
      ' fuser at 2 and tuser at 3 form the second range pair.
      Return Me.DataDefinition.ParameterFields(2)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Parameter_tuser() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(3)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Parameter_fbill() As CrystalDecisions.Shared.IParameterField
    Get
      ' fbill at 4 and tbill at 5 form the third pair.
      Return Me.DataDefinition.ParameterFields(4)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Parameter_tbill() As CrystalDecisions.Shared.IParameterField
    Get
      Return Me.DataDefinition.ParameterFields(5)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Parameter_lang() As CrystalDecisions.Shared.IParameterField
    Get
      ' lang sits at index 6 here but at 4 in rpt_top_item_sold_en, so code that sets parameters
      ' by position cannot be shared between the two reports.
      Return Me.DataDefinition.ParameterFields(6)
    End Get
  End Property

  <System.ComponentModel.Browsable(false)>  _
  <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
  Public ReadOnly Property Parameter_curr() As CrystalDecisions.Shared.IParameterField
    Get
      ' curr is index 7, the last of the eight parameters.
      Return Me.DataDefinition.ParameterFields(7)
    End Get
  End Property
End Class
