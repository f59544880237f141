' Data classes for order-status notifications. Settings holds the channel and transport
' configuration, and templates hold message text per status and language. An order holds a flat
' snapshot of the bill, payment and customer figures. A send context bundles these with the chosen
' template text and the substitution tokens.
Namespace Services

    ''' <summary>
    ''' A new instance starts enabled, sends by SMS through the API mode, uses the default keyword
    ''' "Message=" and has message encoding turned on.
    ''' </summary>
    Public Class PosOrderNotificationSettings
        Public Property ContextCode As String = PosOrderNotificationConstants.ContextCode
        Public Property Enabled As Boolean = True
        Public Property Channel As GreenTechMessaging.MessageChannel = GreenTechMessaging.MessageChannel.Sms
        Public Property SendMode As GreenTechMessaging.MessageSendMode = GreenTechMessaging.MessageSendMode.Api
        Public Property SmsUrlTemplate As String
        Public Property SmsKeyword As String = PosOrderNotificationConstants.DefaultSmsKeyword
        Public Property SmsEncodingMessage As Boolean = True
        Public Property MetaEndpointUrl As String
        Public Property MetaJsonBodyTemplate As String

        ''' <summary>
        ''' This value is recomputed from Channel and SendMode on every read and is never stored, so
        ''' it changes whenever either property changes.
        ''' </summary>
        Public ReadOnly Property EffectiveSendMode As GreenTechMessaging.MessageSendMode
            Get
                Return GreenTechMessaging.GreenTechMessagingService.ResolveEffectiveMode(Channel, SendMode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A template is identified by its StatusCode together with its LanguageCode. StatusCode takes
    ''' values such as the status constants, for example "Ready".
    ''' </summary>
    Public Class PosOrderNotificationTemplate
        Public Property StatusCode As String
        Public Property LanguageCode As String
        Public Property TemplateText As String
        Public Property Enabled As Boolean
    End Class

    Public Class PosOrderNotificationOrder
        Public Property BillNo As Integer
        Public Property BranchCode As String
        Public Property BookRef As String
        Public Property CustomerCode As String
        Public Property CustomerName As String
        Public Property CustomerMobile As String
        Public Property OrderStatus As String
        Public Property OrderAmount As Decimal
        Public Property PaidAmount As Decimal
        Public Property RemainingAmount As Decimal
        Public Property CustomerBalance As Decimal
        ''' <summary>
        ''' This is kept as a separate flag next to CustomerBalance. A CustomerBalance of 0
        ''' therefore does not by itself show whether the balance was loaded.
        ''' </summary>
        Public Property CustomerBalanceLoaded As Boolean
        Public Property StampDateTime As DateTime
        Public Property ReceiptNo As String
        Public Property DocumentNo As String
        Public Property DocumentType As String
        Public Property PaymentAmount As Decimal
        Public Property CollectionAmount As Decimal
        Public Property CreditNoteNo As String
        Public Property PaymentMethods As String
        Public Property PaymentDetails As String
        Public Property LineDetails As String
    End Class

    Public Class PosOrderNotificationSendContext
        Public Property Order As PosOrderNotificationOrder
        Public Property Settings As PosOrderNotificationSettings
        Public Property LanguageCode As String
        Public Property TemplateText As String
        ''' <summary>
        ''' Each context gets its own empty dictionary with case-insensitive keys, so "BillNo" and
        ''' "billno" refer to the same token. Assigning a new dictionary replaces this comparer with
        ''' whatever the new dictionary uses.
        ''' </summary>
        Public Property Tokens As IDictionary(Of String, Object) = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' Records whether a user started the send by hand, which sets it apart from a send
        ''' triggered by a status change.
        ''' </summary>
        Public Property IsManualAction As Boolean
    End Class

End Namespace
