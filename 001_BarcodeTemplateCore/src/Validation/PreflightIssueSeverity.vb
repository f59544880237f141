Namespace Validation

    ''' <summary>
    ''' Severity of a preflight finding.
    ''' </summary>
    Public Enum PreflightIssueSeverity
        ''' <summary>
        ''' Values ascend with severity, so numeric comparison orders findings by seriousness.
        ''' </summary>
        Info = 0
        Warning = 1
        [Error] = 2
    End Enum

End Namespace
