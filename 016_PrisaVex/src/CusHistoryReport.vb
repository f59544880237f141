''' <summary>
''' Typed report class for CusHistoryReport.rpt, in the shape of the other report classes of this program.
''' It names the report's layout only; it holds no section or parameter accessors.
''' </summary>
Public Class CusHistoryReport
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Property ResourceName() As String
        Get
            Return "CusHistoryReport.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set
            ' Do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "PrisaVex.CusHistoryReport.rpt"
        End Get
        Set
            ' Do nothing
        End Set
    End Property
End Class
