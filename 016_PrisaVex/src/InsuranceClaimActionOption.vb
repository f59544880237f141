''' <summary>
''' Describes one claim status action: its texts, privilege code, and flags for which extra inputs
''' it requires.
''' </summary>
Public Class InsuranceClaimActionOption
    Property StatusValue As String
    Property Caption As String
    Property Description As String
    Property PrivilegeCode As String
    Property RequiresReason As Boolean
    Property UsesAmount As Boolean
    Property RequiresSettlementAccount As Boolean

    ''' <summary>
    ''' Gives Caption as the option's text, which is Nothing until Caption is assigned.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Caption
    End Function
End Class
