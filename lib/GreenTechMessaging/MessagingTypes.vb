''' <summary>
''' Declares the channels and send modes, the request that GreenTechMessagingService.SendAsync reads
''' and the result it returns, and the {Token} renderer it uses for message text, SMS URLs and JSON
''' bodies; the JSON path passes an escaping encoder through the Friend overload.
''' </summary>
Public Enum MessageChannel
    WhatsApp
    Sms
    Email
    SmsHttp
    MetaCloudApi
    MetaHttpEndPoint
End Enum

Public Enum MessageSendMode
    Manual
    ''' <summary>
    ''' ResolveEffectiveMode never returns Auto: it becomes ManualBrowser for WhatsApp and Api for
    ''' the other channels.
    ''' </summary>
    Auto
    Api
    ManualBrowser
End Enum

''' <summary>
''' One message to send. MessageText, SmsUrlTemplate and JsonBodyTemplate may hold {Token} names
''' filled from Tokens; {Mobile} is the recipient.
''' </summary>
Public Class MessageRequest
    Public Property Channel As MessageChannel
    Public Property SendMode As MessageSendMode
    Public Property RecipientMobile As String
    Public Property MessageText As String
    Public Property SmsUrlTemplate As String
    Public Property SmsKeyword As String = "Message="
    Public Property SmsEncodingMessage As Boolean = True
    Public Property EndpointUrl As String
    Public Property JsonBodyTemplate As String
    Public Property AuthToken As String
    ''' <summary>
    ''' SendAsync falls back to 15 seconds when this is zero or negative.
    ''' </summary>
    Public Property TimeoutSeconds As Integer = 15
    Public Property Tokens As IDictionary(Of String, Object) = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
End Class

Public Class MessageSendResult
    Public Property Success As Boolean
    Public Property RequiresManual As Boolean
    Public Property EffectiveSendMode As MessageSendMode
    Public Property Status As String
    Public Property ErrorMessage As String
    Public Property ProviderResponse As String
End Class

''' <summary>
''' Fills {Name} tokens; names with no token stay as written, so JSON braces pass through.
''' </summary>
Public NotInheritable Class MessageTemplateRenderer
    Private Sub New()
    End Sub

    Public Shared Function Render(text As String, tokens As IDictionary(Of String, Object)) As String
        Return Render(text, tokens, Function(v) v)
    End Function

    Friend Shared Function Render(text As String, tokens As IDictionary(Of String, Object), encode As Func(Of String, String)) As String
        If String.IsNullOrEmpty(text) OrElse tokens Is Nothing Then Return If(text, "")
        Return System.Text.RegularExpressions.Regex.Replace(text, "\{(\w+)\}",
            Function(m)
                ' Keys are searched case-insensitively by hand, so a caller's case-sensitive
                ' dictionary still matches {mobile} against Mobile.
                Dim key As String = tokens.Keys.FirstOrDefault(Function(k) String.Equals(k, m.Groups(1).Value, StringComparison.OrdinalIgnoreCase))
                ' Example: with Name mapped to "Sara", "Hi {Name} {x}" renders "Hi Sara {x}"; a
                ' Nothing value becomes an empty string through Convert.ToString.
                Return If(key Is Nothing, m.Value, encode(Convert.ToString(tokens(key), Globalization.CultureInfo.InvariantCulture)))
            End Function)
    End Function
End Class
