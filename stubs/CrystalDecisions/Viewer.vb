' Stand-in for CrystalDecisions.Windows.Forms (the Crystal Reports WinForms viewer). It shows
' the report it is given as read-only text: the report's name, its parameters and its data rows.
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Windows.Forms

    Public Enum ToolPanelViewType
        None = 0
        GroupTree = 1
        ParameterPanel = 2
    End Enum

    Public Class ObjectInfo
        Public Property Name As String
        Public Property Text As String
    End Class

    Public Class DrillEventArgs
        Inherits EventArgs
        Public Property Handled As Boolean
    End Class

    Public Class PageMouseEventArgs
        Inherits EventArgs
        Public Property Handled As Boolean
        Public Property ObjectInfo As ObjectInfo
        Public Property ObjectInfos As ObjectInfo()
    End Class

    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly _text As New TextBox() With {
            .Multiline = True, .ReadOnly = True, .WordWrap = False, .ScrollBars = ScrollBars.Both,
            .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}
        Private _reportSource As Object

        ''' <summary>
        ''' This stub never raises Drill or DoubleClickPage, unlike the Crystal viewer, which raises
        ''' them when the user drills into a group or double-clicks an object on a page.
        ''' </summary>
        Public Event Drill(source As Object, e As DrillEventArgs)
        Public Event DoubleClickPage(sender As Object, e As PageMouseEventArgs)

        Public Sub New()
            Controls.Add(_text)
        End Sub

        Public Property ActiveViewIndex As Integer = -1
        Public Property SelectionFormula As String = ""
        Public Property ViewTimeSelectionFormula As String = ""
        Public Property ToolPanelView As ToolPanelViewType
        Public Property ReuseParameterValuesOnRefresh As Boolean
        Public Property EnableDrillDown As Boolean = True
        Public Property DisplayStatusBar As Boolean = True
        Public Property ShowCloseButton As Boolean = True
        Public Property ShowCopyButton As Boolean = True
        Public Property ShowParameterPanelButton As Boolean = True
        Public Property ShowPrintButton As Boolean = True

        Public Property ReportSource As Object
            Get
                Return _reportSource
            End Get
            Set(value As Object)
                ' A string source, such as a report file path, is only shown as text here, while
                ' the Crystal viewer loads the report at that path.
                _reportSource = value
                Dim report = TryCast(value, ReportDocument)
                If report IsNot Nothing Then
                    _text.Lines = report.ToLines().ToArray()
                Else
                    _text.Text = Convert.ToString(value)
                End If
            End Set
        End Property

        Public Sub PrintReport()
            Dim report = TryCast(_reportSource, ReportDocument)
            If report IsNot Nothing Then report.PrintToPrinter(1, False, 0, 0)
        End Sub
    End Class

End Namespace
