' Binds the embedded ItemsPurchasedFromSuppliers_Report_ar.rpt layout to a typed ReportClass. The
' base class loads the layout named by the resource-name properties. Each typed property then
' picks a section or parameter out of the loaded definition by a fixed position. Those positions
' hold only while the .rpt keeps its current order of eleven sections and three parameters.
Imports System.ComponentModel

Public Class ItemsPurchasedFromSuppliers_Report_ar
Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

	Public Overrides Property ResourceName() As String
		Get
			' File name of the layout; FullResourceName adds the root namespace to this same name.
			Return "ItemsPurchasedFromSuppliers_Report_ar.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property

	Public Overrides Property NewGenerator() As Boolean
		Get
			Return True
		End Get
		Set(ByVal value As Boolean)
			' Do nothing
		End Set
	End Property

	Public Overrides Property FullResourceName() As String
		Get
			' Embedded resource name in RootNamespace.FileName form; it must be updated with any
			' rename of the .rpt or the root namespace.
			Return "PrisaVex.ItemsPurchasedFromSuppliers_Report_ar.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property

	''' <summary>
	''' Hidden from the property grid and from designer serialization, as is every typed property
	''' after it.
	''' </summary>
	<Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(0)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(1)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' The group headers run 2, 3, 4 and their footers run back 6, 7, 8 in reverse name
			' order, so GroupHeaderSection4 at 2 pairs with GroupFooterSection4 at 8 as the
			' outermost pair.
			Return Me.ReportDefinition.Sections(2)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(3)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupHeaderSection6() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(4)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Section3 at 5 sits between the innermost header and footer, GroupHeaderSection6 and
			' GroupFooterSection6.
			Return Me.ReportDefinition.Sections(5)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupFooterSection6() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(6)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(7)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property GroupFooterSection4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(8)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			' Section4 and Section5 close the layout at 9 and 10; 10 is the highest section index
			' read.
			Return Me.ReportDefinition.Sections(9)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
		Get
			Return Me.ReportDefinition.Sections(10)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_DateFrom() As CrystalDecisions.Shared.IParameterField
		Get
			' Parameters 0 to 2 are DateFrom, DateTo and curr. For example, if DateTo were moved
			' to position 0 in the report, this property would return it instead.
			Return Me.DataDefinition.ParameterFields(0)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_DateTo() As CrystalDecisions.Shared.IParameterField
		Get
			Return Me.DataDefinition.ParameterFields(1)
		End Get
	End Property

	<Browsable(False)> <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property Parameter_curr() As CrystalDecisions.Shared.IParameterField
		Get
			' The highest parameter index read is 2, so the report needs at least three
			' parameters.
			Return Me.DataDefinition.ParameterFields(2)
		End Get
	End Property

End Class
