' Gives typed access to the embedded ItemsPurchasedFromSuppliers_Report_en.rpt layout. ReportClass
' loads the resource named below, and the section and parameter properties index into the loaded
' definition at hard-coded positions. These positions assume eleven sections and three parameters
' in their current order, so any reordering in the layout must be matched here or the properties
' silently return different items.
Imports System.ComponentModel

Public Class ItemsPurchasedFromSuppliers_Report_en
Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

	Public Overrides Property ResourceName() As String
		Get
			' Bare file name; it must stay in step with FullResourceName, which prefixes the root
			' namespace.
			Return "ItemsPurchasedFromSuppliers_Report_en.rpt"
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
			' Manifest resource name of the embedded .rpt; renaming the file or the root namespace
			' leaves this string naming a resource that does not exist.
			Return "PrisaVex.ItemsPurchasedFromSuppliers_Report_en.rpt"
		End Get
		Set(ByVal value As String)
			' Do nothing
		End Set
	End Property

	''' <summary>
	''' The attribute pair keeps this property out of the property grid and out of
	''' designer-generated code, and it repeats on every typed property here.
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
			' Group headers 4, 5 and 6 occupy indexes 2 to 4, and the matching footers 6, 5 and 4
			' occupy 6 to 8, so each header/footer pair nests inside the previous one.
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
			' Index 5 falls between GroupHeaderSection6 and GroupFooterSection6, the innermost
			' pair.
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
			' The last two sections sit at 9 and 10, so the layout must keep at least eleven
			' sections.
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
			' Index 0 belongs to DateFrom, followed by DateTo at 1 and curr at 2; adding a
			' parameter ahead of DateFrom would make this property return the new one.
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
			' curr at 2 is the last parameter position read.
			Return Me.DataDefinition.ParameterFields(2)
		End Get
	End Property

End Class
