' Builds customer notifications for POS bills, credit notes and credit collections, then sends
' them through a shared messaging sender or turns them into a manual WhatsApp web link. Callers
' first build a PosOrderNotificationOrder from a data row, a bill model or collection values. They
' then call a send, render or link entry point. Rendering, link building and real sends all go
' through BuildContext, which loads settings and the template for the normalized status and
' language, fills in missing balance and detail text on the order, and fills the token dictionary.
' Send attempts record their outcome through repository.LogAttempt, and queued sends run on a
' background task whose exceptions go only to AppErrorLogger.
Imports System.Threading

Namespace Services
Public Class PosOrderNotificationService
    ''' <summary>
    ''' Limits for the item summary built from a bill: at most five item rows and 900 characters,
    ''' with line breaks counted. Named rows past the row limit are counted into a trailing "plus N
    ''' more" line.
    ''' </summary>
    Private Const MaxLineDetailRows As Integer = 5
    Private Const MaxLineDetailChars As Integer = 900
    ''' <summary>
    ''' Matching limits for the payment summary built from a bill's payment list: five rows and 700
    ''' characters.
    ''' </summary>
    Private Const MaxPaymentDetailRows As Integer = 5
    Private Const MaxPaymentDetailChars As Integer = 700
    ''' <summary>
    ''' A single sender instance is shared by every service instance and every background send.
    ''' </summary>
    Private Shared ReadOnly Sender As New GreenTechMessaging.GreenTechMessagingService()

    ''' <summary>
    ''' Used for settings, templates, balance and detail lookups, attempt logging and the legacy SMS
    ''' flag update.
    ''' </summary>
    Private ReadOnly repository As PosOrderNotificationRepository

    Public Sub New()
        Me.New(New PosOrderNotificationRepository())
    End Sub

    ''' <summary>
    ''' A Nothing argument falls back to a new default repository, so repository is never Nothing
    ''' after construction.
    ''' </summary>
    Public Sub New(value As PosOrderNotificationRepository)
        repository = If(value, New PosOrderNotificationRepository())
    End Sub

    ''' <summary>
    ''' Kept as a second entry point; it behaves exactly like QueueAfterBusinessEvent.
    ''' </summary>
    Public Sub QueueAfterStatusChange(order As PosOrderNotificationOrder, statusCode As String, userId As String)
        QueueAfterBusinessEvent(order, statusCode, userId)
    End Sub

    ''' <summary>
    ''' Returns at once. The status is normalized and a Nothing user id becomes empty before
    ''' Task.Run, so the background work captures fixed values. The order object itself is shared,
    ''' and BuildContext updates it later on that thread, so the caller should not rely on its state
    ''' after queuing. The send result is discarded, and any exception is logged under the
    ''' QueueAfterStatusChange name.
    ''' </summary>
    Public Sub QueueAfterBusinessEvent(order As PosOrderNotificationOrder, statusCode As String, userId As String)
        Dim normalizedStatus As String = PosOrderNotificationRepository.NormalizeStatusCode(statusCode)
        Dim safeUserId As String = If(userId, String.Empty)
        ' CancellationToken.None means a queued send cannot be cancelled once it has started.
        Task.Run(Async Function()
                     Try
                         Await SendAfterStatusChangeAsync(order, normalizedStatus, safeUserId, CancellationToken.None).ConfigureAwait(False)
                     Catch ex As Exception
                         AppErrorLogger.LogException("PosOrderNotificationService.QueueAfterStatusChange", ex, Nothing)
                     End Try
                 End Function)
    End Sub

    ''' <summary>
    ''' Builds the context as a manual action, renders the template with its tokens and wraps the
    ''' text in a WhatsApp web link for the customer's mobile. Nothing is logged here and the
    ''' Enabled setting is not checked; LogManualOpened records the action separately.
    ''' </summary>
    Public Function BuildManualWhatsAppUrl(order As PosOrderNotificationOrder, statusCode As String) As String
        Dim context As PosOrderNotificationSendContext = BuildContext(order, statusCode, True)
        Dim body As String = GreenTechMessaging.MessageTemplateRenderer.Render(context.TemplateText, context.Tokens)
        Return GreenTechMessaging.GreenTechMessagingService.BuildWhatsAppWebUrl(order.CustomerMobile, body)
    End Function

    ''' <summary>
    ''' Gives the same text a send would render. It can still hit the repository, because
    ''' BuildContext loads settings, the template and any missing balance or detail text.
    ''' </summary>
    Public Function RenderMessage(order As PosOrderNotificationOrder, statusCode As String, isManualAction As Boolean) As String
        Dim context As PosOrderNotificationSendContext = BuildContext(order, statusCode, isManualAction)
        Return GreenTechMessaging.MessageTemplateRenderer.Render(context.TemplateText, context.Tokens)
    End Function

    ''' <summary>
    ''' Writes a "ManualOpened" attempt marked as successful, with empty provider response and error
    ''' text. The status code is passed on as given and is not normalized here.
    ''' </summary>
    Public Sub LogManualOpened(order As PosOrderNotificationOrder, statusCode As String, userId As String)
        Dim settings As PosOrderNotificationSettings = repository.LoadSettings()
        repository.LogAttempt(order, settings, statusCode, ResolveLanguageCode(), settings.SendMode, settings.EffectiveSendMode, "ManualOpened", True, String.Empty, String.Empty, userId)
    End Sub

    ''' <summary>
    ''' Any missing column gives a default: 0, an empty string or DateTime.MinValue. bill_no fills
    ''' both BillNo and DocumentNo. CustomerBalanceLoaded is True only when the row has a
    ''' customer_balance column, so rows without it get the balance looked up later in
    ''' EnsureOrderNotificationValues.
    ''' </summary>
    Public Function CreateOrderFromRow(row As DataRow, statusCode As String) As PosOrderNotificationOrder
        If row Is Nothing Then Throw New ArgumentNullException("row")
        Return New PosOrderNotificationOrder With {
            .BillNo = SafeInteger(RowValue(row, "bill_no")),
            .BranchCode = SafeText(RowValue(row, "branch_code")),
            .BookRef = SafeText(RowValue(row, "book_ref")),
            .CustomerCode = SafeText(RowValue(row, "code")),
            .CustomerName = SafeText(RowValue(row, "NAME")),
            .CustomerMobile = SafeText(RowValue(row, "mobile")),
            .OrderStatus = PosOrderNotificationRepository.NormalizeStatusCode(statusCode),
            .OrderAmount = SafeDecimal(RowValue(row, "BillNetAmt")),
            .PaidAmount = SafeDecimal(RowValue(row, "Net_Amt")),
            .RemainingAmount = SafeDecimal(RowValue(row, "balance")),
            .CustomerBalance = SafeDecimal(RowValue(row, "customer_balance")),
            .CustomerBalanceLoaded = row.Table.Columns.Contains("customer_balance"),
            .StampDateTime = SafeDate(RowValue(row, "stampdatetime")),
            .DocumentNo = SafeText(RowValue(row, "bill_no")),
            .DocumentType = "POS Bill"
        }
    End Function

    ''' <summary>
    ''' A bill with no Bill part still produces an order, with an empty bill number, a zero amount
    ''' and the current time as its stamp.
    ''' </summary>
    Public Function CreateOrderFromBill(bill As LanriDex.BillMasterModel, statusCode As String) As PosOrderNotificationOrder
        If bill Is Nothing Then Throw New ArgumentNullException("bill")
        Dim billInfo As LanriDex.BillInfo = bill.Bill
        Dim customer As LanriDex.CustomerMaster = bill.Customer
        Dim normalizedStatus As String = PosOrderNotificationRepository.NormalizeStatusCode(statusCode)
        Dim billNo As String = If(billInfo Is Nothing, String.Empty, SafeText(billInfo.BillNo))
        Dim billNetAmount As Decimal = If(billInfo Is Nothing, 0D, SafeDecimal(billInfo.NetAmt))
        ' Credit notes can carry a negative net amount; it is flipped so the message shows a
        ' positive figure, for example -150 becomes 150.
        If normalizedStatus = "CreditNote" AndAlso billNetAmount < 0D Then billNetAmount = Math.Abs(billNetAmount)
        ' The paid figure is the sum of PaymentGiven only. RemainingAmount is fixed at zero and
        ' CustomerBalanceLoaded is False, so the customer balance is fetched when the context is
        ' built.
        Dim paidAmount As Decimal = PaymentTotal(bill)
        Dim creditNoteNo As String = If(billInfo Is Nothing, String.Empty, SafeText(billInfo.CnNo))
        ' The language is fixed here so the prebuilt payment and line details match the language
        ' BuildContext will resolve again, unless the selected language changes in between.
        Dim languageCode As String = ResolveLanguageCode()
        Return New PosOrderNotificationOrder With {
            .BillNo = SafeInteger(billNo),
            .BranchCode = FirstNonEmpty(If(billInfo Is Nothing, String.Empty, SafeText(billInfo.branchCode)), SafeCodeBranch()),
            .BookRef = String.Empty,
            .CustomerCode = If(customer Is Nothing, String.Empty, SafeText(customer.CustomerCode)),
            .CustomerName = If(customer Is Nothing, String.Empty, SafeText(customer.Name)),
            .CustomerMobile = If(customer Is Nothing, String.Empty, SafeText(customer.Mobile)),
            .OrderStatus = normalizedStatus,
            .OrderAmount = billNetAmount,
            .PaidAmount = paidAmount,
            .RemainingAmount = 0D,
            .CustomerBalance = 0D,
            .CustomerBalanceLoaded = False,
            .StampDateTime = If(billInfo Is Nothing, Date.Now, SafeDate(billInfo.SalesDate)),
            .ReceiptNo = If(billInfo Is Nothing, String.Empty, SafeText(billInfo.receiptNo)),
            .DocumentNo = billNo,
            .DocumentType = If(normalizedStatus = "CreditNote", "Credit Note", "POS Bill"),
            .PaymentAmount = paidAmount,
            .CollectionAmount = paidAmount,
            .CreditNoteNo = creditNoteNo,
            .PaymentMethods = PaymentMethodsText(bill),
            .PaymentDetails = BuildBillPaymentDetails(bill, languageCode),
            .LineDetails = BuildBillLineDetails(bill, languageCode)
        }
    End Function


    ''' <summary>
    ''' BillNo comes from the receipt number. A receipt that does not convert to an integer gives 0,
    ''' and a BillNo of 0 stops the repository line and payment detail lookups. Payment details are
    ''' built right away from the method text and the amount.
    ''' </summary>
    Public Function CreatePaymentCollectionOrder(customerCode As String, customerName As String, customerMobile As String, receiptNo As String,
                                                 collectionAmount As Decimal, remainingAmount As Decimal, paymentMethods As String, branchCode As String, Optional lineDetails As String = Nothing) As PosOrderNotificationOrder
        Dim rcpNo As String = SafeText(receiptNo)
        Dim languageCode As String = ResolveLanguageCode()
        Return New PosOrderNotificationOrder With {
            .BillNo = SafeInteger(rcpNo),
            .BranchCode = FirstNonEmpty(branchCode, SafeCodeBranch()),
            .BookRef = String.Empty,
            .CustomerCode = SafeText(customerCode),
            .CustomerName = SafeText(customerName),
            .CustomerMobile = SafeText(customerMobile),
            .OrderStatus = "PaymentCollection",
            .OrderAmount = collectionAmount,
            .PaidAmount = collectionAmount,
            .RemainingAmount = remainingAmount,
            .CustomerBalance = 0D,
            .CustomerBalanceLoaded = False,
            .StampDateTime = Date.Now,
            .ReceiptNo = rcpNo,
            .DocumentNo = rcpNo,
            .DocumentType = "Credit Collection",
            .PaymentAmount = collectionAmount,
            .CollectionAmount = collectionAmount,
            .CreditNoteNo = String.Empty,
            .PaymentMethods = SafeText(paymentMethods),
            .PaymentDetails = BuildSinglePaymentDetails(paymentMethods, collectionAmount, languageCode),
            .LineDetails = SafeText(lineDetails)
        }
    End Function

    ''' <summary>
    ''' The order of steps matters. The template must be loaded before
    ''' EnsureOrderNotificationValues, which uses it to decide which details to fetch. That method
    ''' must run before FillTokens so the tokens see the loaded balance and details.
    ''' </summary>
    Private Function BuildContext(order As PosOrderNotificationOrder, statusCode As String, isManualAction As Boolean) As PosOrderNotificationSendContext
        Dim normalizedStatus As String = PosOrderNotificationRepository.NormalizeStatusCode(statusCode)
        Dim settings As PosOrderNotificationSettings = repository.LoadSettings()
        Dim languageCode As String = ResolveLanguageCode()
        Dim templateText As String = repository.LoadTemplate(normalizedStatus, languageCode)
        ' Overwrites the caller's order status with the normalized code; DefaultLineDetails later
        ' compares it with "PaymentCollection".
        order.OrderStatus = normalizedStatus
        EnsureOrderNotificationValues(order, languageCode, templateText)
        Dim context As New PosOrderNotificationSendContext() With {
            .Order = order,
            .Settings = settings,
            .LanguageCode = languageCode,
            .TemplateText = templateText,
            .IsManualAction = isManualAction
        }
        ' Fills the context's own token dictionary in place, so BuildMessageRequest can add the
        ' rendered message to the same dictionary.
        FillTokens(context.Tokens, order, normalizedStatus, languageCode)
        Return context
    End Function

    ''' <summary>
    ''' Renders the template once and stores the result under three message token names, so a
    ''' provider body template, such as the SMS URL or JSON body, can embed the finished text. The
    ''' request carries the template text together with the full token dictionary.
    ''' </summary>
    Private Function BuildMessageRequest(context As PosOrderNotificationSendContext) As GreenTechMessaging.MessageRequest
        Dim renderedMessage As String = GreenTechMessaging.MessageTemplateRenderer.Render(context.TemplateText, context.Tokens)
        context.Tokens("Message") = renderedMessage
        context.Tokens("message") = renderedMessage
        context.Tokens("msg") = renderedMessage
        ' A Nothing SMS keyword defaults to "Message=". The timeout is fixed at 15 seconds
        ' whatever the settings hold.
        Dim request As New GreenTechMessaging.MessageRequest() With {
            .Channel = context.Settings.Channel,
            .SendMode = context.Settings.SendMode,
            .RecipientMobile = context.Order.CustomerMobile,
            .MessageText = context.TemplateText,
            .SmsUrlTemplate = context.Settings.SmsUrlTemplate,
            .SmsKeyword = If(context.Settings.SmsKeyword, "Message="),
            .SmsEncodingMessage = context.Settings.SmsEncodingMessage,
            .EndpointUrl = context.Settings.MetaEndpointUrl,
            .JsonBodyTemplate = context.Settings.MetaJsonBodyTemplate,
            .TimeoutSeconds = 15
        }
        request.Tokens = context.Tokens
        ' Only when the SMS HTTP channel has no URL template in the settings does the per-status
        ' legacy SMS configuration supply the URL, keyword and encoding. If no legacy
        ' configuration applies, the settings values stay as they are.
        If request.Channel = GreenTechMessaging.MessageChannel.SmsHttp AndAlso String.IsNullOrWhiteSpace(request.SmsUrlTemplate) Then
            Dim legacySms = LegacySmsConfiguration(context.Order.OrderStatus)
            If legacySms IsNot Nothing Then
                request.SmsUrlTemplate = legacySms.sms_URL
                request.SmsKeyword = If(legacySms.KeyWords, "Message=")
                request.SmsEncodingMessage = legacySms.EncodingMessage
            End If
        End If
        ' An auth token is loaded only for the Meta Cloud API channel, keyed by the settings
        ' context code.
        If request.Channel = GreenTechMessaging.MessageChannel.MetaCloudApi Then
            request.AuthToken = MessagingLocalSecretStore.LoadToken(context.Settings.ContextCode)
        End If
        Return request
    End Function

    ''' <summary>
    ''' Each value goes in under a PascalCase key and also under the lowercase or older key names
    ''' further down, so templates written with either style of placeholder find a value. Amounts
    ''' are preformatted strings, while OrderDate stays a Date. ResolveCompanyName runs one database
    ''' query per call.
    ''' </summary>
    Private Shared Sub FillTokens(tokens As IDictionary(Of String, Object), order As PosOrderNotificationOrder, statusCode As String, languageCode As String)
        Dim companyName As String = ResolveCompanyName()
        tokens("OrderNo") = order.BillNo.ToString(Globalization.CultureInfo.InvariantCulture)
        tokens("BillNo") = order.BillNo.ToString(Globalization.CultureInfo.InvariantCulture)
        tokens("BookRef") = order.BookRef
        tokens("OrderStatus") = LocalizedStatus(statusCode, languageCode)
        tokens("CustomerCode") = order.CustomerCode
        tokens("CustomerName") = order.CustomerName
        tokens("CustomerMobile") = order.CustomerMobile
        tokens("Mobile") = order.CustomerMobile
        tokens("BranchCode") = order.BranchCode
        tokens("CompanyName") = companyName
        tokens("OrderAmount") = FormatAmount(order.OrderAmount)
        tokens("PaidAmount") = FormatAmount(order.PaidAmount)
        tokens("RemainingAmount") = FormatAmount(order.RemainingAmount)
        tokens("InvoiceBalance") = FormatAmount(order.RemainingAmount)
        tokens("CustomerBalance") = FormatAmount(order.CustomerBalance)
        tokens("OrderDate") = order.StampDateTime
        tokens("ReceiptNo") = order.ReceiptNo
        ' An empty DocumentNo falls back to the bill number as text, so an order with neither
        ' shows "0".
        tokens("DocumentNo") = FirstNonEmpty(order.DocumentNo, order.BillNo.ToString(Globalization.CultureInfo.InvariantCulture))
        tokens("DocumentType") = order.DocumentType
        tokens("PaymentAmount") = FormatAmount(order.PaymentAmount)
        tokens("CollectionAmount") = FormatAmount(order.CollectionAmount)
        tokens("CreditNoteNo") = order.CreditNoteNo
        tokens("PaymentMethods") = order.PaymentMethods
        ' BuildContext has already filled these details, but the fallback keeps the tokens from
        ' being empty if FillTokens is reached with an order that still lacks them.
        tokens("PaymentDetails") = FirstNonEmpty(order.PaymentDetails, DefaultPaymentDetails(order, languageCode))
        tokens("LineDetails") = FirstNonEmpty(order.LineDetails, DefaultLineDetails(order, languageCode))
        tokens("billno") = order.BillNo.ToString(Globalization.CultureInfo.InvariantCulture)
        tokens("customername") = order.CustomerName
        tokens("receivermobile") = order.CustomerMobile
        tokens("companyname") = companyName
        tokens("totalbill") = FormatAmount(order.OrderAmount)
        tokens("balance") = FormatAmount(order.RemainingAmount)
        tokens("invoicebalance") = FormatAmount(order.RemainingAmount)
        tokens("customerbalance") = FormatAmount(order.CustomerBalance)
        tokens("receiptno") = order.ReceiptNo
        tokens("documentno") = FirstNonEmpty(order.DocumentNo, order.BillNo.ToString(Globalization.CultureInfo.InvariantCulture))
        tokens("paymentamount") = FormatAmount(order.PaymentAmount)
        tokens("collectionamount") = FormatAmount(order.CollectionAmount)
        tokens("creditnoteno") = order.CreditNoteNo
        tokens("paymentmethods") = order.PaymentMethods
        tokens("paymentdetails") = FirstNonEmpty(order.PaymentDetails, DefaultPaymentDetails(order, languageCode))
        tokens("linedetails") = FirstNonEmpty(order.LineDetails, DefaultLineDetails(order, languageCode))
        tokens("lines") = FirstNonEmpty(order.LineDetails, DefaultLineDetails(order, languageCode))
    End Sub

    ''' <summary>
    ''' Each order's customer balance is loaded at most once, guarded by CustomerBalanceLoaded. With
    ''' no customer code, the invoice's remaining amount stands in as the balance. When the lookup
    ''' finds no entry for the code, the balance becomes 0.
    ''' </summary>
    Private Sub EnsureOrderNotificationValues(order As PosOrderNotificationOrder, languageCode As String, templateText As String)
        If order Is Nothing Then Return
        If Not order.CustomerBalanceLoaded Then
            Dim cCode As String = SafeText(order.CustomerCode)
            If cCode.Length > 0 Then
                Dim byCustomer = repository.LoadCustomerOutstandingBalances(New String() {cCode})
                Dim balance As Decimal
                If byCustomer IsNot Nothing AndAlso byCustomer.TryGetValue(cCode, balance) Then
                    order.CustomerBalance = balance
                Else
                    order.CustomerBalance = 0D
                End If
            Else
                order.CustomerBalance = order.RemainingAmount
            End If
            order.CustomerBalanceLoaded = True
        End If
        ' Line details are fetched only when the template mentions {LineDetails} (in any letter
        ' case), none are present yet and the bill number is positive. A template that uses only
        ' {lines} does not trigger this fetch.
        If NeedsTemplateToken(templateText, "LineDetails") AndAlso SafeText(order.LineDetails).Length = 0 AndAlso order.BillNo > 0 Then
            Dim byOrder = repository.LoadOrderLineDetails(New PosOrderNotificationOrder() {order}, languageCode)
            Dim details As String = String.Empty
            If byOrder IsNot Nothing AndAlso byOrder.TryGetValue(PosOrderNotificationRepository.OrderLineDetailsKey(order), details) Then
                order.LineDetails = details
            End If
        End If
        ' After this point LineDetails is never empty, because a localized placeholder sentence
        ' fills any gap.
        If SafeText(order.LineDetails).Length = 0 Then
            order.LineDetails = DefaultLineDetails(order, languageCode)
        End If
        ' Payment details are looked up under the same OrderLineDetailsKey used for line details,
        ' and the same three conditions apply.
        If NeedsTemplateToken(templateText, "PaymentDetails") AndAlso SafeText(order.PaymentDetails).Length = 0 AndAlso order.BillNo > 0 Then
            Dim paymentByOrder = repository.LoadOrderPaymentDetails(New PosOrderNotificationOrder() {order}, languageCode)
            Dim paymentDetails As String = String.Empty
            If paymentByOrder IsNot Nothing AndAlso paymentByOrder.TryGetValue(PosOrderNotificationRepository.OrderLineDetailsKey(order), paymentDetails) Then
                order.PaymentDetails = paymentDetails
            End If
        End If
        If SafeText(order.PaymentDetails).Length = 0 Then
            order.PaymentDetails = DefaultPaymentDetails(order, languageCode)
        End If
    End Sub

    ''' <summary>
    ''' A plain substring test on the brace-wrapped name, ignoring case. For example "Hi
    ''' {linedetails}" matches LineDetails. A Nothing template never matches.
    ''' </summary>
    Private Shared Function NeedsTemplateToken(templateText As String, tokenName As String) As Boolean
        Dim hay As String = If(templateText, String.Empty)
        Dim token As String = "{" & tokenName & "}"
        Return hay.IndexOf(token, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' Only the Submit, Ready and Delivered statuses map to a legacy SMS configuration. Every other
    ''' status, and any exception while reading the configuration, gives Nothing.
    ''' </summary>
    Private Shared Function LegacySmsConfiguration(statusCode As String) As GreenTechMessaging.SMS_Configurations
        Try
            Select Case PosOrderNotificationRepository.NormalizeStatusCode(statusCode)
                Case "Submit"
                    Return Code.Get_SMS_Configurations(GreenTechMessaging.SMS_Configurations.SMSStatus.sms_Create_Prepare_RC)
                Case "Ready"
                    Return Code.Get_SMS_Configurations(GreenTechMessaging.SMS_Configurations.SMSStatus.sms_Delivery_Ready_RC)
                Case "Delivered"
                    Return Code.Get_SMS_Configurations(GreenTechMessaging.SMS_Configurations.SMSStatus.sms_Sale_Deliver_RC)
                Case Else
                    Return Nothing
            End Select
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns "ar" only when Arabic is the selected language. Any other language, or an exception
    ''' while reading the setting, gives "en".
    ''' </summary>
    Private Shared Function ResolveLanguageCode() As String
        Try
            If Code.Selected_language = LanriDex.LanriDex.Language.Arabic Then Return "ar"
        Catch
        End Try
        Return "en"
    End Function

    ''' <summary>
    ''' Reads the first name in company_master on a new connection. A Nothing connection, a DBNull
    ''' or blank value, or any exception all give "Company".
    ''' </summary>
    Private Shared Function ResolveCompanyName() As String
        Try
            Using cnn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cnn Is Nothing Then Return "Company"
                Using cmd As New SqlClient.SqlCommand("SELECT TOP 1 [name] FROM company_master", cnn)
                    Dim value As Object = cmd.ExecuteScalar()
                    If value IsNot Nothing AndAlso Not value Is DBNull.Value Then
                        Dim result As String = Convert.ToString(value, Globalization.CultureInfo.CurrentCulture).Trim()
                        If result.Length > 0 Then Return result
                    End If
                End Using
            End Using
        Catch
        End Try
        Return "Company"
    End Function

    ''' <summary>
    ''' The Arabic branch gives a fixed label for each known status, and a default label for every
    ''' other status, including Submit. The English branch renames three statuses and otherwise
    ''' returns the normalized code, so "Ready" stays "Ready".
    ''' </summary>
    Private Shared Function LocalizedStatus(statusCode As String, languageCode As String) As String
        Dim normalized As String = PosOrderNotificationRepository.NormalizeStatusCode(statusCode)
        If PosOrderNotificationRepository.NormalizeLanguageCode(languageCode) = "ar" Then
            Select Case normalized
                Case "PaymentCollection"
                    Return "تحصيل آجل"
                Case "CreditNote"
                    Return "إشعار دائن"
                Case "ManualSend"
                    Return "إشعار"
                Case "Ready"
                    Return "جاهز"
                Case "Delivered"
                    Return "تم التسليم"
                Case Else
                    Return "تم الاستلام"
            End Select
        End If
        Select Case normalized
            Case "ManualSend"
                Return "Notification"
            Case "PaymentCollection"
                Return "Payment collection"
            Case "CreditNote"
                Return "Credit note"
            Case Else
                Return normalized
        End Select
    End Function

    ''' <summary>
    ''' Uses the configured currency decimals with invariant culture. For example, 1234.5 with 2
    ''' decimals gives "1,234.50". If reading the setting or formatting fails, the fallback gives
    ''' "1234.5" with no grouping.
    ''' </summary>
    Private Shared Function FormatAmount(value As Decimal) As String
        Try
            Return value.ToString("N" & Code.Default_Currency_Decimal.ToString(Globalization.CultureInfo.InvariantCulture), Globalization.CultureInfo.InvariantCulture)
        Catch
            Return value.ToString("0.###", Globalization.CultureInfo.InvariantCulture)
        End Try
    End Function

    ''' <summary>
    ''' At most three decimals with trailing zeros dropped, so 2.500 shows as "2.5" and 3 as "3".
    ''' </summary>
    Private Shared Function FormatQuantity(value As Decimal) As String
        Return value.ToString("0.###", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Only top-level transactions count; rows with a nonzero SubTranId are skipped. The item name
    ''' is taken in the preferred language, then the other language, then the item code. Rows with
    ''' no name are neither shown nor counted. Quantity and net price are made positive. For
    ''' example, seven named rows give five item lines plus "plus 2 more line(s)".
    ''' </summary>
    Private Shared Function BuildBillLineDetails(bill As LanriDex.BillMasterModel, languageCode As String) As String
        If bill Is Nothing OrElse bill.TranList Is Nothing Then Return String.Empty
        Dim isArabic As Boolean = PosOrderNotificationRepository.NormalizeLanguageCode(languageCode) = "ar"
        Dim lines As New Text.StringBuilder()
        Dim included As Integer = 0
        Dim totalRows As Integer = 0
        For Each tran As LanriDex.BillTransaction In bill.TranList
            If tran Is Nothing OrElse tran.SubTranId <> 0 Then Continue For
            Dim itemName As String = If(isArabic,
                FirstNonEmpty(tran.ItemArName, tran.ItemEnName, tran.ItemCode),
                FirstNonEmpty(tran.ItemEnName, tran.ItemArName, tran.ItemCode))
            If itemName.Length = 0 Then Continue For
            totalRows += 1
            ' The loop continues instead of exiting so that the rows beyond the limit still add to
            ' totalRows for the summary line.
            If included >= MaxLineDetailRows Then Continue For
            Dim qty As Decimal = Math.Abs(SafeDecimal(tran.Qty))
            Dim price As Decimal = Math.Abs(SafeDecimal(tran.NetPrice))
            Dim lineText As String = "- " & itemName & " x" & FormatQuantity(qty) & " = " & FormatAmount(price)
            ' Stops at the first line that would break the character limit. Rows after it are not
            ' counted, and the summary line is added only if it still fits.
            If Not AppendLineDetail(lines, lineText) Then Exit For
            included += 1
        Next
        If totalRows > included Then
            AppendLineDetail(lines, If(isArabic, "- وغيرها " & (totalRows - included).ToString(Globalization.CultureInfo.InvariantCulture) & " بنود", "- plus " & (totalRows - included).ToString(Globalization.CultureInfo.InvariantCulture) & " more line(s)"))
        End If
        Return lines.ToString()
    End Function

    ''' <summary>
    ''' A row's amount is PaymentGiven, or LcAmt when PaymentGiven is zero. Rows with neither a name
    ''' nor an amount are skipped, and a nameless row with an amount gets a generic localized label.
    ''' This fallback to LcAmt is not used in PaymentTotal.
    ''' </summary>
    Private Shared Function BuildBillPaymentDetails(bill As LanriDex.BillMasterModel, languageCode As String) As String
        If bill Is Nothing OrElse bill.PaymentList Is Nothing Then Return String.Empty
        Dim isArabic As Boolean = PosOrderNotificationRepository.NormalizeLanguageCode(languageCode) = "ar"
        Dim lines As New Text.StringBuilder()
        Dim included As Integer = 0
        Dim totalRows As Integer = 0
        For Each payment As LanriDex.PaymentDetail In bill.PaymentList
            If payment Is Nothing Then Continue For
            Dim methodName As String = FirstNonEmpty(SafeText(payment.PaymentName), SafeText(payment.PayMode))
            Dim amount As Decimal = SafeDecimal(payment.PaymentGiven)
            If amount = 0D Then amount = SafeDecimal(payment.LcAmt)
            If methodName.Length = 0 AndAlso amount = 0D Then Continue For
            If methodName.Length = 0 Then methodName = If(isArabic, "دفع", "Payment")
            totalRows += 1
            If included >= MaxPaymentDetailRows Then Continue For
            If Not AppendPaymentDetail(lines, BuildPaymentDetailLine(methodName, amount)) Then Exit For
            included += 1
        Next
        If totalRows > included Then
            AppendPaymentDetail(lines, If(isArabic, "- وغيرها " & (totalRows - included).ToString(Globalization.CultureInfo.InvariantCulture) & " طرق دفع", "- plus " & (totalRows - included).ToString(Globalization.CultureInfo.InvariantCulture) & " more payment line(s)"))
        End If
        Return lines.ToString()
    End Function

    ''' <summary>
    ''' A blank method text gets the generic localized label, for example "- Payment: *50.00*".
    ''' </summary>
    Private Shared Function BuildSinglePaymentDetails(paymentMethods As String, amount As Decimal, languageCode As String) As String
        Dim isArabic As Boolean = PosOrderNotificationRepository.NormalizeLanguageCode(languageCode) = "ar"
        Dim methodName As String = SafeText(paymentMethods)
        If methodName.Length = 0 Then methodName = If(isArabic, "دفع", "Payment")
        Return BuildPaymentDetailLine(methodName, amount)
    End Function

    ''' <summary>
    ''' The amount is wrapped in asterisks, which WhatsApp shows as bold, for example "- Cash:
    ''' *12.00*".
    ''' </summary>
    Private Shared Function BuildPaymentDetailLine(methodName As String, amount As Decimal) As String
        Return "- " & SafeText(methodName) & ": *" & FormatAmount(amount) & "*"
    End Function

    ''' <summary>
    ''' Only payment collections with method text get a method line; every other case gets a
    ''' localized "no line details" sentence.
    ''' </summary>
    Private Shared Function DefaultLineDetails(order As PosOrderNotificationOrder, languageCode As String) As String
        Dim isArabic As Boolean = PosOrderNotificationRepository.NormalizeLanguageCode(languageCode) = "ar"
        If order IsNot Nothing AndAlso order.OrderStatus = "PaymentCollection" Then
            Dim methods As String = SafeText(order.PaymentMethods)
            If methods.Length > 0 Then
                Return If(isArabic, "طريقة الدفع: " & methods, "Payment method: " & methods)
            End If
        End If
        Return If(isArabic, "لا توجد تفاصيل بنود متاحة.", "No line details available.")
    End Function

    ''' <summary>
    ''' Uses PaymentAmount, or PaidAmount when PaymentAmount is zero. This applies only when method
    ''' text exists; without it, a localized "no payment details" sentence is returned.
    ''' </summary>
    Private Shared Function DefaultPaymentDetails(order As PosOrderNotificationOrder, languageCode As String) As String
        Dim isArabic As Boolean = PosOrderNotificationRepository.NormalizeLanguageCode(languageCode) = "ar"
        If order IsNot Nothing Then
            Dim methods As String = SafeText(order.PaymentMethods)
            If methods.Length > 0 Then
                Dim amount As Decimal = If(order.PaymentAmount <> 0D, order.PaymentAmount, order.PaidAmount)
                Return BuildPaymentDetailLine(methods, amount)
            End If
        End If
        Return If(isArabic, "لا توجد تفاصيل دفع متاحة.", "No payment details available.")
    End Function

    ''' <summary>
    ''' Empty text is a no-op that reports success. Otherwise the text is appended only if the whole
    ''' result, newline separator included, stays within MaxLineDetailChars. For example, 890
    ''' existing characters plus a two-character Windows newline plus 10 characters makes 902, so
    ''' the text is rejected and nothing is appended.
    ''' </summary>
    Private Shared Function AppendLineDetail(lines As Text.StringBuilder, lineText As String) As Boolean
        If lines Is Nothing Then Return False
        Dim text As String = SafeText(lineText)
        If text.Length = 0 Then Return True
        Dim prefix As String = If(lines.Length = 0, String.Empty, Environment.NewLine)
        If lines.Length + prefix.Length + text.Length > MaxLineDetailChars Then Return False
        lines.Append(prefix)
        lines.Append(text)
        Return True
    End Function

    ''' <summary>
    ''' Same rule as AppendLineDetail, checked against MaxPaymentDetailChars.
    ''' </summary>
    Private Shared Function AppendPaymentDetail(lines As Text.StringBuilder, lineText As String) As Boolean
        If lines Is Nothing Then Return False
        Dim text As String = SafeText(lineText)
        If text.Length = 0 Then Return True
        Dim prefix As String = If(lines.Length = 0, String.Empty, Environment.NewLine)
        If lines.Length + prefix.Length + text.Length > MaxPaymentDetailChars Then Return False
        lines.Append(prefix)
        lines.Append(text)
        Return True
    End Function

    ''' <summary>
    ''' A missing column gives Nothing, which the Safe conversion helpers turn into their defaults.
    ''' </summary>
    Private Shared Function RowValue(row As DataRow, columnName As String) As Object
        If row.Table.Columns.Contains(columnName) Then Return row(columnName)
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts with the current culture and trims, so whitespace-only values count as empty
    ''' everywhere this is used.
    ''' </summary>
    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return String.Empty
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Strings are parsed and fractional numbers are rounded to the nearest even integer by
    ''' Convert.ToInt32. Anything that fails to convert, such as "R-15", gives 0.
    ''' </summary>
    Private Shared Function SafeInteger(value As Object) As Integer
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
            Return Convert.ToInt32(value)
        Catch
            Return 0
        End Try
    End Function

    Private Shared Function SafeDecimal(value As Object) As Decimal
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0D
            Return Convert.ToDecimal(value)
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' DateTime.MinValue marks a missing or unconvertible date.
    ''' </summary>
    Private Shared Function SafeDate(value As Object) As DateTime
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return DateTime.MinValue
            Return Convert.ToDateTime(value)
        Catch
            Return DateTime.MinValue
        End Try
    End Function

    ''' <summary>
    ''' Ignores LcAmt, so payments recorded only in LcAmt add nothing to the paid figure.
    ''' </summary>
    Private Shared Function PaymentTotal(bill As LanriDex.BillMasterModel) As Decimal
        If bill Is Nothing OrElse bill.PaymentList Is Nothing Then Return 0D
        Dim total As Decimal = 0D
        For Each payment As LanriDex.PaymentDetail In bill.PaymentList
            If payment IsNot Nothing Then total += SafeDecimal(payment.PaymentGiven)
        Next
        Return total
    End Function

    ''' <summary>
    ''' Keeps the first spelling of each method and the list order while dropping repeats that
    ''' differ only in case, so "Cash, cash, Card" becomes "Cash, Card".
    ''' </summary>
    Private Shared Function PaymentMethodsText(bill As LanriDex.BillMasterModel) As String
        If bill Is Nothing OrElse bill.PaymentList Is Nothing Then Return String.Empty
        Dim names As New List(Of String)()
        Dim seen As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        For Each payment As LanriDex.PaymentDetail In bill.PaymentList
            If payment Is Nothing Then Continue For
            Dim name As String = FirstNonEmpty(SafeText(payment.PaymentName), SafeText(payment.PayMode))
            If name.Length = 0 OrElse seen.ContainsKey(name) Then Continue For
            seen.Add(name, True)
            names.Add(name)
        Next
        Return String.Join(", ", names.ToArray())
    End Function

    ''' <summary>
    ''' Returns the first value that is not blank, already trimmed, or an empty string when there is
    ''' none.
    ''' </summary>
    Private Shared Function FirstNonEmpty(ParamArray values As String()) As String
        If values Is Nothing Then Return String.Empty
        For Each item In values
            Dim text As String = SafeText(item)
            If text.Length > 0 Then Return text
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Any exception while reading the branch setting gives an empty branch code.
    ''' </summary>
    Private Shared Function SafeCodeBranch() As String
        Try
            Return SafeText(Code.Branch_Code)
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Skips the ManualBrowser check in SendAfterStatusChangeAsync but still respects Enabled. When
    ''' the sender asks for manual handling, the attempt is logged as "ManualOpened".
    ''' </summary>
    Public Async Function SendManualAsync(order As PosOrderNotificationOrder, statusCode As String, userId As String, cancellationToken As CancellationToken) As Task(Of GreenTechMessaging.MessageSendResult)
        Return Await SendNowAsync(order, statusCode, userId, True, cancellationToken).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Settings are loaded first to gate the send. A disabled service or a ManualBrowser effective
    ''' mode is logged and returned without rendering anything. The ManualBrowser case is reported
    ''' as Success with RequiresManual set. SendNowAsync loads the settings again.
    ''' </summary>
    Private Async Function SendAfterStatusChangeAsync(order As PosOrderNotificationOrder, statusCode As String, userId As String, cancellationToken As CancellationToken) As Task(Of GreenTechMessaging.MessageSendResult)
        Dim settings As PosOrderNotificationSettings = repository.LoadSettings()
        Dim effectiveMode As GreenTechMessaging.MessageSendMode = settings.EffectiveSendMode
        If Not settings.Enabled Then
            repository.LogAttempt(order, settings, statusCode, ResolveLanguageCode(), settings.SendMode, effectiveMode, "Disabled", False, String.Empty, String.Empty, userId)
            Return New GreenTechMessaging.MessageSendResult() With {.Success = False, .EffectiveSendMode = effectiveMode, .Status = "Disabled"}
        End If
        If effectiveMode = GreenTechMessaging.MessageSendMode.ManualBrowser Then
            repository.LogAttempt(order, settings, statusCode, ResolveLanguageCode(), settings.SendMode, effectiveMode, "ManualPending", False, String.Empty, String.Empty, userId)
            Return New GreenTechMessaging.MessageSendResult() With {.Success = True, .RequiresManual = True, .EffectiveSendMode = effectiveMode, .Status = "ManualPending"}
        End If
        Return Await SendNowAsync(order, statusCode, userId, False, cancellationToken).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Steps: build the context, check Enabled again, build the request, send, then log. An
    ''' exception from the sender propagates, and the attempt is not logged.
    ''' </summary>
    Private Async Function SendNowAsync(order As PosOrderNotificationOrder, statusCode As String, userId As String, isManualAction As Boolean, cancellationToken As CancellationToken) As Task(Of GreenTechMessaging.MessageSendResult)
        If order Is Nothing Then Throw New ArgumentNullException("order")
        Dim context As PosOrderNotificationSendContext = BuildContext(order, statusCode, isManualAction)
        If Not context.Settings.Enabled Then
            repository.LogAttempt(order, context.Settings, statusCode, context.LanguageCode, context.Settings.SendMode, context.Settings.EffectiveSendMode, "Disabled", False, String.Empty, String.Empty, userId)
            Return New GreenTechMessaging.MessageSendResult() With {.Success = False, .EffectiveSendMode = context.Settings.EffectiveSendMode, .Status = "Disabled"}
        End If
        Dim request = BuildMessageRequest(context)
        Dim result As GreenTechMessaging.MessageSendResult = Await Sender.SendAsync(request, cancellationToken).ConfigureAwait(False)
        ' A manual result is logged as "ManualOpened" for user actions and "ManualPending" for
        ' automatic ones; any other result is logged with the sender's own status.
        Dim logStatus As String = If(result.RequiresManual, If(isManualAction, "ManualOpened", "ManualPending"), result.Status)
        Dim providerResponse As String = If(result.ProviderResponse, String.Empty)
        Dim errorMessage As String = If(result.ErrorMessage, String.Empty)
        repository.LogAttempt(order, context.Settings, statusCode, context.LanguageCode, context.Settings.SendMode, result.EffectiveSendMode, logStatus, result.Success, providerResponse, errorMessage, userId)
        ' The legacy SMS flag is updated only for results the sender completed itself, and it
        ' records whether the send succeeded.
        If Not result.RequiresManual Then repository.UpdateLegacySmsFlag(order, statusCode, result.Success)
        Return result
    End Function

End Class
End Namespace
