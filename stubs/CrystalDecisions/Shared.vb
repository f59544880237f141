' Stand-in for CrystalDecisions.Shared (Crystal Reports runtime): the option, connection and
' parameter types that the program's reports name. It holds only what it is given.
Namespace CrystalDecisions.Shared

    Public Enum OpenReportMethod
        OpenReportByDefault = 0
        OpenReportByTempCopy = 1
    End Enum

    Public Enum ExportFormatType
        PortableDocFormat = 5
    End Enum

    Public Enum PaperOrientation
        DefaultPaperOrientation = 0
        Portrait = 1
        Landscape = 2
    End Enum

    ''' <summary>Named by the Cached* wrappers' toolbox attribute; the stand-in exports by format alone.</summary>
    Public Class ExportOptions
    End Class

    ''' <summary>Handed to ICachedReport.GetCustomizedCacheKey; the stand-in keeps no cache.</summary>
    Public Class RequestContext
    End Class

    Public Class ConnectionInfo
        Public Property ServerName As String = ""
        Public Property DatabaseName As String = ""
        Public Property UserID As String = ""
        Public Property Password As String = ""
    End Class

    Public Class TableLogOnInfo
        Public Property ConnectionInfo As New ConnectionInfo()
    End Class

    Public Interface IParameterField
        ReadOnly Property Name As String
    End Interface

    Public Class ParameterField
        Implements IParameterField
        Public Property Name As String Implements IParameterField.Name
    End Class

End Namespace
