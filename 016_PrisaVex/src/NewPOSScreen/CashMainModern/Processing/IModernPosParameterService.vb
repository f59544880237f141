' Reads parameter values by code as text or Boolean, each with an optional default supplied by the
' caller.
Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosParameterService
        Function GetValue(parameterCode As String, Optional defaultValue As String = "") As String
        Function GetBoolean(parameterCode As String, Optional defaultValue As Boolean = False) As Boolean
    End Interface
End Namespace
