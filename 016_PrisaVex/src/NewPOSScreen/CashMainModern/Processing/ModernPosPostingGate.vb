' Opens the live-posting UAT gate only when two process environment variables both hold their
' expected values. The variables are read on every call and nothing is cached, so a change to this
' process's environment takes effect on the next call.
Namespace NewPOSScreen.CashMainModern.Processing

    ''' <summary>
    ''' Controlled Modern POS posting gate.
    ''' Live posting remains disabled unless UAT is explicitly enabled by an environment flag
    ''' and acknowledgement value.
    ''' </summary>
    Public NotInheritable Class ModernPosPostingGate

        ''' <summary>
        ''' Both variables must match for the gate to open; either one alone leaves it closed.
        ''' </summary>
        Public Const LivePostingFlagEnvironmentName As String = "MAX_RETAIL_MODERN_POS_LIVE_POSTING_UAT"
        Public Const LivePostingAckEnvironmentName As String = "MAX_RETAIL_MODERN_POS_LIVE_POSTING_ACK"

        Public Const LivePostingFlagValue As String = "YES"
        Public Const LivePostingAckValue As String = "I_ACCEPT_FINANCIAL_POSTING"

        ''' <summary>
        ''' The private constructor means the class is used only through its shared members.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Values are trimmed and compared case-insensitively, so " yes " passes, but an unset
        ''' variable never does.
        ''' </summary>
        Public Shared Function IsLivePostingEnabledForUat() As Boolean
            Return TextEquals(Environment.GetEnvironmentVariable(LivePostingFlagEnvironmentName), LivePostingFlagValue) _
                AndAlso TextEquals(Environment.GetEnvironmentVariable(LivePostingAckEnvironmentName), LivePostingAckValue)
        End Function

        Public Shared Function StatusMessage() As String
            If IsLivePostingEnabledForUat() Then
                Return "Modern POS live posting UAT gate is enabled."
            Else
                Return "Modern POS live posting UAT gate is disabled."
            End If
        End Function

        Private Shared Function TextEquals(left As String, right As String) As Boolean
            Return String.Equals((If(left, "")).Trim(), (If(right, "")).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace
